' Prints and previews whichever report the tab control currently shows, paging through the rows of
' ListView1 and treating its last item as a totals row. The print and preview buttons reset
' page_count before each run. PrintPage uses that reset to restart entry_index, and otherwise
' resumes drawing from the row where the previous page stopped. Page setup margins are kept in
' settings, scaled into the document's default margins, and scaled back when a page is drawn.
' Selecting a till row records its transaction in SelectedTransaction for the detail dialog, and
' switching tabs clears the list and disables the actions that depend on it.
Partial Public Class reports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the shown report when the tab changes, so no button can act on rows that belong to
    ''' another report; HiddenColumns is reset with it.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ListView1.Clear()
        btn_print_receipt.Enabled = False
        btn_print.Enabled = False
        btn_preview.Enabled = False
        btn_show_detail.Enabled = False
        btn_export.Enabled = False
        HiddenColumns.Clear()
    End Sub

    Private Sub PrintDocument_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage
        ' With no items there is nothing to page through; HasMorePages keeps its default, so the
        ' job ends after this blank page.
        If ListView1.Items.Count = 0 Then
            MsgBox("Nothing to print!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Dividing by 2.54 undoes the 2.5463 scaling applied in btn_page_setup_Click: a dialog
        ' margin of 100 is stored as Int(254.63) = 254, and 254 / 2.54 gives 100 here.
        Dim leftMargin As Integer = e.PageSettings.Margins.Left / 2.54
        Dim topmargin As Integer = e.PageSettings.Margins.Top / 2.54
        Dim rightMargin As Integer = e.PageSettings.Margins.Right / 2.54
        Dim bottomMargin As Integer = e.PageSettings.Margins.Bottom / 2.54
        ' Printable width and height inside the margins, used for the scale factor and the height
        ' of the column boxes.
        Dim pageWidth As Integer = e.PageSettings.Bounds.Width - leftMargin - rightMargin
        Dim pageHeight As Integer = e.PageSettings.Bounds.Height - topmargin - bottomMargin
        ' The print and preview buttons zero page_count, so the first page of each run restarts
        ' from the first row; later pages keep the entry_index the previous page stored.
        If page_count = 0 Then
            entry_index = 0
        End If
        page_count += 1
        Dim c As ColumnHeader
        Dim i_MinWidth As Integer = 0
        For Each c In ListView1.Columns
            i_MinWidth = i_MinWidth + c.Width
        Next
        ' Shrinks everything to fit the summed column widths, plus 10 of slack, across the
        ' printable width, but never enlarges. Example: pageWidth 750 and columns summing 990 give
        ' 750 / 1000 = 0.75, so 8 point fonts become 6 points and each column 75% of its screen
        ' width.
        Dim pscale As Single = pageWidth / (i_MinWidth + 10)
        If pscale > 1 Then pscale = 1
        Dim Printimage As Image = Nothing
        Dim start As Point
        Try
            Printimage = Image.FromFile(ds.Tables("settings").Rows(0).Item("logo_path"))
            ' Converts the image width from pixels to hundredths of an inch through its DPI so the
            ' logo ends at the right margin; a 300 pixel image at 96 DPI spans 312.5.
            start.X = e.PageSettings.Bounds.Right - Printimage.Width / Printimage.HorizontalResolution * 100 - rightMargin
            start.Y = topmargin
            e.Graphics.DrawImage(Printimage, start)
            Printimage.Dispose()
        Catch
            If Printimage IsNot Nothing Then Printimage.Dispose()
            MsgBox("An error occured whilst trying to access your business logo image file. Please ensure that this is set correctly in the system admin section.", MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        Dim sf As Font = New Font("Arial", 16, FontStyle.Bold, GraphicsUnit.Point)
        ' The letterhead sits at fixed offsets from the top margin: name, address 30 below, a rule
        ' at 140, title at 150 and column headers at 180.
        e.Graphics.DrawString(ds.Tables("settings").Rows(0).Item("business_name"), sf, Brushes.Black, leftMargin, topmargin)
        sf.Dispose()
        sf = New Font("Arial", 12, FontStyle.Regular, GraphicsUnit.Point)
        e.Graphics.DrawString(ds.Tables("settings").Rows(0).Item("business_address"), sf, Brushes.Black, leftMargin, topmargin + 30)
        e.Graphics.DrawLine(Pens.Black, leftMargin, 140 + topmargin, e.PageBounds.Right - rightMargin, 140 + topmargin)
        sf.Dispose()
        sf = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point)

        ' The title depends on the selected tab, matching the report loaded in ListView1, and each
        ' title carries the page number.
        If TabControl1.SelectedIndex = 0 Then e.Graphics.DrawString("Till Sales Report For Period " & till_date_from.Value & " to " & till_date_to.Value & " - Page " & page_count, sf, Brushes.Black, leftMargin, 150 + topmargin)
        If TabControl1.SelectedIndex = 1 Then e.Graphics.DrawString("Stock Re-order Report For " & Now.Date & " - Page " & page_count, sf, Brushes.Black, leftMargin, 150 + topmargin)
        If TabControl1.SelectedIndex = 2 Then e.Graphics.DrawString("Sales Statistics For Period " & stats_from.Value & " to " & stats_to.Value & " (" & cb_report_type.Text & ") - Page " & page_count, sf, Brushes.Black, leftMargin, 150 + topmargin)
        If TabControl1.SelectedIndex = 3 Then e.Graphics.DrawString("Full Stock Listing " & Now.Date & " - Page " & page_count, sf, Brushes.Black, leftMargin, 150 + topmargin)
        If TabControl1.SelectedIndex = 4 Then e.Graphics.DrawString("Customer Balance Report For " & Now.Date & " - Page " & page_count, sf, Brushes.Black, leftMargin, 150 + topmargin)
        If TabControl1.SelectedIndex = 5 Then e.Graphics.DrawString("Department Sales For Period " & dept_from.Value & " to " & dept_to.Value & " - Page " & page_count, sf, Brushes.Black, leftMargin, 150 + topmargin)

        Dim start2 As New Point(0 + leftMargin, 180 + topmargin)
        sf.Dispose()
        sf = New Font("Arial", 8 * pscale, FontStyle.Bold, GraphicsUnit.Point)
        ' writing column headers
        For i = 0 To ListView1.Columns.Count - 1
            ' Zero-width columns are hidden and neither printed nor given space; a header is drawn
            ' only while its scaled width still fits before the right margin.
            If ListView1.Columns(i).Width <> 0 Then
                If start2.X + ListView1.Columns(i).Width * pscale <= e.PageBounds.Right - rightMargin Then
                    e.Graphics.DrawString(ListView1.Columns(i).Text, sf, Brushes.Black, start2.X, start2.Y)
                    ' end_column_point ends as the right edge of the last drawn column less 5
                    ' scaled units, and bounds the rules drawn around the totals row.
                    end_column_point = start2.X + (ListView1.Columns(i).Width - 5) * pscale
                    ' Outlines each column with a gray box from under the header, pageHeight minus
                    ' the header's Y tall.
                    Dim r As New Rectangle(start2.X, start2.Y + (20 * pscale), end_column_point - start2.X, pageHeight - start2.Y)
                    e.Graphics.DrawRectangle(Pens.Gray, r)
                    start2.X = start2.X + ListView1.Columns(i).Width * pscale
                End If
            End If
        Next i
        sf.Dispose()
        sf = New Font("Arial", 8 * pscale, FontStyle.Regular, GraphicsUnit.Point)
        Dim drawFormat As New StringFormat()
        Dim thestartx As Integer
        start2.Y = start2.Y + 10
        i = 0
        'writing values
        If entry_index <= (ListView1.Items.Count - 2) Then
            ' Stops at Count - 2 because the last item is the totals row, drawn separately below.
            For i = entry_index To ListView1.Items.Count - 2
                start2.Y = start2.Y + (20 * pscale)
                start2.X = 0 + leftMargin
                ' When the next row would come within 40 of the bottom margin, the page ends and
                ' row i is saved, so the next page starts by printing it.
                If start2.Y + 40 > e.PageBounds.Bottom - bottomMargin Then
                    e.HasMorePages = True
                    entry_index = i
                    sf.Dispose()
                    Exit Sub
                Else
                    e.HasMorePages = False
                End If
                ' Subitem x is drawn in column x; the first column that would overflow the right
                ' margin ends the row, so wide reports lose their rightmost columns.
                For x = 0 To ListView1.Items(i).SubItems.Count - 1
                    If ListView1.Columns(x).Width <> 0 Then
                        If start2.X + ListView1.Columns(x).Width * pscale > e.PageBounds.Right - rightMargin Then
                            Exit For
                        Else
                            ' Columns with these header texts are left-aligned 5 units in; every
                            ' other column is right-aligned 10 scaled units short of its right
                            ' edge.
                            If ListView1.Columns(x).Text = "Local Code" Or ListView1.Columns(x).Text = "Supplier Code" Or ListView1.Columns(x).Text = "Stock Code" Or ListView1.Columns(x).Text = "Description" Or ListView1.Columns(x).Text = "Supplier" Or ListView1.Columns(x).Text = "Terminal ID" Or ListView1.Columns(x).Text = "Customer ID" Or ListView1.Columns(x).Text = "Barcode" Or ListView1.Columns(x).Text = "Department" Or ListView1.Columns(x).Text = "Customer Name" Or ListView1.Columns(x).Text = "Pay Method" Or ListView1.Columns(x).Text = "ID" Or ListView1.Columns(x).Text = "Transaction Time" Then
                                drawFormat.Alignment = StringAlignment.Near
                                thestartx = start2.X + 5
                            Else
                                drawFormat.Alignment = StringAlignment.Far
                                thestartx = start2.X + (ListView1.Columns(x).Width - 10) * pscale
                            End If
                            e.Graphics.DrawString(ListView1.Items(i).SubItems(x).Text, sf, Brushes.Black, thestartx, start2.Y, drawFormat)
                            start2.X = start2.X + ListView1.Columns(x).Width * pscale
                        End If
                    End If
                Next x
            Next i
        End If
        ' If no room remains for the totals, another page is requested with entry_index past the
        ' data rows, so that page skips the row loop and prints only the header and totals.
        If start2.Y + 40 > e.PageBounds.Height Then
            e.HasMorePages = True
            entry_index = ListView1.Items.Count
            sf.Dispose()
            Exit Sub
        Else
            e.HasMorePages = False
            start2.Y = start2.Y + 20
            start2.X = 0 + leftMargin
            e.Graphics.DrawLine(Pens.Black, leftMargin, start2.Y, end_column_point, start2.Y)
            start2.Y = start2.Y + 5
            sf.Dispose()
            sf = New Font("Arial", 8 * pscale, FontStyle.Bold, GraphicsUnit.Point)
            ' totals columns
            For x = 0 To ListView1.Items(ListView1.Items.Count - 1).SubItems.Count - 1
                If start2.X + ListView1.Columns(x).Width * pscale > e.PageBounds.Right - rightMargin Then
                    Exit For
                Else
                    If ListView1.Columns(x).Text = "Local Code" Or ListView1.Columns(x).Text = "Supplier Code" Or ListView1.Columns(x).Text = "Stock Code" Or ListView1.Columns(x).Text = "Description" Or ListView1.Columns(x).Text = "Supplier" Or ListView1.Columns(x).Text = "Terminal ID" Or ListView1.Columns(x).Text = "Customer ID" Or ListView1.Columns(x).Text = "Customer Name" Or ListView1.Columns(x).Text = "Barcode" Or ListView1.Columns(x).Text = "Department" Or ListView1.Columns(x).Text = "Pay Method" Or ListView1.Columns(x).Text = "ID" Or ListView1.Columns(x).Text = "Transaction Time" Then
                        drawFormat.Alignment = StringAlignment.Near
                        thestartx = start2.X + 5
                    Else
                        drawFormat.Alignment = StringAlignment.Far
                        thestartx = start2.X + (ListView1.Columns(x).Width - 10) * pscale
                    End If
                    If ListView1.Columns(x).Width > 0 Then e.Graphics.DrawString(ListView1.Items(ListView1.Items.Count - 1).SubItems(x).Text, sf, Brushes.Black, thestartx, start2.Y, drawFormat)
                    start2.X = start2.X + ListView1.Columns(x).Width * pscale
                End If
            Next x
            start2.Y = start2.Y + 15
            e.Graphics.DrawLine(Pens.Black, leftMargin, start2.Y, end_column_point, start2.Y)
            ' Sets the preview's Rows to the number of pages printed, once the totals page has
            ' been drawn.
            preview.print_preview.Rows = page_count
        End If
        sf.Dispose()
    End Sub

    Private Sub btn_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exit.Click
        ' Report settings are saved before closing, and the terminal screen's button text is
        ' restored.
        save_report_settings()
        terminal_screen.btn_reports.Text = "Reports"
        Me.Close()
    End Sub

    Private Sub btn_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_print.Click
        ' Resetting page_count makes PrintPage restart from the first row.
        page_count = 0
        Try
            Dim dr As DialogResult = PrintDialog.ShowDialog
            If dr = Windows.Forms.DialogResult.OK Then
                ' A preview leaves its own print controller on the document.
                PrintDocument.PrintController = New Drawing.Printing.StandardPrintController
                PrintDocument.Print()
            End If
        Catch ex As Exception
            ' Any print failure, including one raised in PrintPage, is shown to the user instead
            ' of propagating.
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub btn_preview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_preview.Click
        Try
            page_count = 0
            ' The preview renders the same PrintDocument, so PrintPage runs for the preview and,
            ' if print_now is set on OK, again through btn_print, which resets page_count once
            ' more.
            preview.print_preview.Document = PrintDocument
            preview.calling_form = Me
            Dim dr As DialogResult = preview.ShowDialog
            If dr = DialogResult.OK Then
                If preview.print_now Then btn_print.PerformClick()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

    End Sub

    Private Sub btn_page_setup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_page_setup.Click
        Try
            ' Seeds the dialog with the margins saved in settings, which are in the dialog's own
            ' units.
            PageSetupDialog.PageSettings.Margins.Left = Convert.ToInt32(My.Settings.reports_margin_left)
            PageSetupDialog.PageSettings.Margins.Right = Convert.ToInt32(My.Settings.reports_margin_right)
            PageSetupDialog.PageSettings.Margins.Top = Convert.ToInt32(My.Settings.reports_margin_top)
            PageSetupDialog.PageSettings.Margins.Bottom = Convert.ToInt32(My.Settings.reports_margin_bottom)
            If PageSetupDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Scales by 2.5463 on the way into the document; PrintPage divides by 2.54 to get
                ' back close to the dialog value.
                PrintDocument.DefaultPageSettings.Margins.Left = Int(PageSetupDialog.PageSettings.Margins.Left * 2.5463)
                PrintDocument.DefaultPageSettings.Margins.Right = Int(PageSetupDialog.PageSettings.Margins.Right * 2.5463)
                PrintDocument.DefaultPageSettings.Margins.Top = Int(PageSetupDialog.PageSettings.Margins.Top * 2.5463)
                PrintDocument.DefaultPageSettings.Margins.Bottom = Int(PageSetupDialog.PageSettings.Margins.Bottom * 2.5463)
            End If
            ' Runs whether or not OK was chosen, writing the dialog's margins back to settings.
            My.Settings.reports_margin_left = PageSetupDialog.PageSettings.Margins.Left
            My.Settings.reports_margin_right = PageSetupDialog.PageSettings.Margins.Right
            My.Settings.reports_margin_top = PageSetupDialog.PageSettings.Margins.Top
            My.Settings.reports_margin_bottom = PageSetupDialog.PageSettings.Margins.Bottom

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count > 0 Then
            ' The last item is the totals row, so detail is only offered for the rows above it.
            ' Only till report rows carry their transaction_id in Tag.
            If ListView1.SelectedIndices(0) < ListView1.Items.Count - 1 And Not IsNothing(ListView1.SelectedItems(0).Tag) Then
                btn_show_detail.Enabled = True
                ' Takes the first transactions row whose transaction_id equals the Tag;
                ' SelectedTransaction then feeds btn_show_detail_Click and the detail dialog.
                SelectedTransaction = ds.Tables("transactions").Select("transaction_id = " & ListView1.SelectedItems(0).Tag)(0)
            Else
                btn_show_detail.Enabled = False
            End If
        Else
            btn_show_detail.Enabled = False
        End If
    End Sub

    Private Sub btn_show_detail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_show_detail.Click
        ' SelectedTransaction was set when the row was selected, and this button is enabled only
        ' while such a row is selected; the owner is set so the modal detail window belongs to
        ' this form.
        terminal_screen.WriteSysLog("<RS> Transaction Detail View - TransID:" & SelectedTransaction.Item("transaction_id"))
        trans_detail.Owner = Me
        trans_detail.ShowDialog()
    End Sub
End Class
