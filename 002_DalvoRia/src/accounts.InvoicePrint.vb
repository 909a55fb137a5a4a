' Draws a multi-page sales invoice for the selected transaction as the PrintPage handler of
' invoice_document. It reads business details from the first row of the settings table, customer
' details from the form's text boxes and line items from ItemData. State that must survive between
' pages lives in class fields: page_count, entry_index, the running totals, the per-rate vat_table
' and sales_completed. Each page repeats the header boxes and grid, then prints sale lines
' (quantity zero or above) followed by refunded lines. A page that runs out of room sets
' HasMorePages and returns early, so only the page that finishes every line draws the tax summary,
' totals and payment breakdown.
Imports System.Drawing.Printing
Partial Public Class accounts
    Inherits System.Windows.Forms.Form
#Region "Invoice printing"

    ''' <summary>
    ''' Called once per page for as long as HasMorePages is left True. The reset block runs only
    ''' when page_count is 0, so that counter must be 0 when a print job starts; otherwise totals
    ''' and the row cursor carry over from the previous run.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles invoice_document.PrintPage
        If page_count = 0 Then
            ' Clears every accumulator so each row is summed once per job; CreateItemTable is
            ' called after the reset and before any row of ItemData is read.
            entry_index = 0
            goods_total = 0
            vat_total = 0
            item_number = 0
            vat_table.Clear()
            sales_completed = False
            CreateItemTable()
            ' The page edges are captured from the first page only and reused on every later page,
            ' so all pages are laid out as if they had the first page's size.
            PageBoundRight = e.PageBounds.Right
            PageBoundBottom = e.PageBounds.Bottom
        End If

        ' Incremented before anything is drawn, so the first page prints as page 1.
        page_count += 1

        Dim top_right As Point
        ' Each margin is divided by 2.54 and rounded by CInt before use; a margin of 100 gives
        ' CInt(39.37) = 39. The width and height below subtract these reduced margins from the
        ' full page bounds.
        Dim left_margin As Integer = CInt(e.PageSettings.Margins.Left / 2.54) 'Divide by cms per inch
        Dim top_margin As Integer = CInt(e.PageSettings.Margins.Top / 2.54)
        Dim right_margin As Integer = CInt(e.PageSettings.Margins.Right / 2.54)
        Dim bottom_margin As Integer = CInt(e.PageSettings.Margins.Bottom / 2.54)
        Dim page_width As Integer = e.PageSettings.Bounds.Width - left_margin - right_margin
        Dim page_height As Integer = e.PageSettings.Bounds.Height - top_margin - bottom_margin

        Dim invoice_logo As Image
        Try
            invoice_logo = Image.FromFile(CStr(ds.Tables("settings").Rows(0)("logo_path")))
            ' Pixel width divided by the image's horizontal DPI and multiplied by 100 gives the
            ' width in hundredths of an inch, so the logo's right edge meets the right margin; a
            ' 300-pixel logo at 150 DPI is 200 units wide and starts 200 units left of that
            ' margin.
            top_right.X = CInt(PageBoundRight - invoice_logo.Width / invoice_logo.HorizontalResolution * 100 - right_margin)
            top_right.Y = top_margin
            e.Graphics.DrawImage(invoice_logo, top_right)
            invoice_logo.Dispose()
        Catch
            MsgBox("An error occured whilst trying to access your business logo image file. Please ensure that this is set correctly in the system admin section.", MsgBoxStyle.Exclamation)
            Exit Sub
        End Try

        Dim header_font As New Font("Arial", 16, FontStyle.Bold, GraphicsUnit.Point)
        Dim sub_header_font As New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        e.Graphics.DrawString(CStr(ds.Tables("settings").Rows(0)("business_name")), header_font, Brushes.Black, left_margin, top_margin)

        Dim vat_string As String = ""
        ' The tax registration line is added only when business_vat holds text; otherwise
        ' vat_string stays empty and the address block simply omits that line.
        If Not String.IsNullOrEmpty(ds.Tables("settings").Rows(0)("business_vat")) Then
            vat_string = CStr(ds.Tables("settings").Rows(0)("tax_label") & " Reg No: " & ds.Tables("settings").Rows(0)("business_vat") & vbNewLine)
        End If
        e.Graphics.DrawString(CStr(ds.Tables("settings").Rows(0)("business_address") & vbNewLine & vat_string & vbNewLine & ds.Tables("settings").Rows(0)("business_website") & vbNewLine & ds.Tables("settings").Rows(0)("business_email")), sub_header_font, Brushes.Black, left_margin, top_margin + 30)

        header_font = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Point)
        ' The title's x is the middle of the printable width moved 80 units left, so the text sits
        ' roughly centred.
        e.Graphics.DrawString("SALES INVOICE", header_font, Brushes.Black, CSng(page_width / 2 + left_margin - 80), CSng(top_margin + 140))

        ' The customer box is 350 by 140 units and starts 180 units below the top margin; the
        ' invoice details box at the same height is placed against the right margin.
        e.Graphics.DrawRectangle(Pens.Blue, left_margin, top_margin + 180, 350, 140)
        sub_header_font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        Dim cust_details As String = Nothing
        ' Individuals print first name then name; any other customer type prints the name alone.
        ' In both cases the address follows on later lines.
        If rb_individual.Checked Then
            cust_details = txt_first_name.Text & " " & txt_name.Text & vbNewLine & txt_address.Text
        Else
            cust_details = txt_name.Text & vbNewLine & txt_address.Text
        End If
        e.Graphics.DrawString(cust_details, sub_header_font, Brushes.Black, CSng(left_margin + 30), CSng(top_margin + 200))

        e.Graphics.DrawRectangle(Pens.Blue, PageBoundRight - 350 - right_margin, top_margin + 180, 350, 140)
        sub_header_font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        ' When the customer has an invoice prefix it is placed directly before the invoice number.
        ' Otherwise the account number and a slash are used, so account A12 and invoice 7 print as
        ' A12/7.
        If Not String.IsNullOrEmpty(CStr(selected_customer(0)("customer_invoice_prefix"))) Then
            e.Graphics.DrawString("Invoice Number: " & selected_customer(0)("customer_invoice_prefix") & SelectedTransaction("invoice_number"), sub_header_font, Brushes.Black, CSng(PageBoundRight - 267 - right_margin), CSng(top_margin + 190))
        Else
            e.Graphics.DrawString("Invoice Number: " & selected_customer(0)("customer_acc_number") & "/" & SelectedTransaction("invoice_number"), sub_header_font, Brushes.Black, CSng(PageBoundRight - 267 - right_margin), CSng(top_margin + 190))
        End If
        ' The invoice date is the moment of printing, while the transaction date comes from the
        ' stored record, so each reprint shows a new invoice date.
        e.Graphics.DrawString("Invoice Date / Time: " & CStr(Now), sub_header_font, Brushes.Black, CSng(PageBoundRight - 290 - right_margin), CSng(top_margin + 215))
        e.Graphics.DrawString("Transaction Date / Time: " & SelectedTransaction("transaction_time"), sub_header_font, Brushes.Black, CSng(PageBoundRight - 320 - right_margin), CSng(top_margin + 240))
        e.Graphics.DrawString("Customer ID: " & SelectedTransaction("customer_acc_number"), sub_header_font, Brushes.Black, CSng(PageBoundRight - 248 - right_margin), CSng(top_margin + 265))
        ' Drawn in the header box on every page; continuation pages and the final page also repeat
        ' it near the bottom left.
        e.Graphics.DrawString("Page Number: " & page_count, sub_header_font, Brushes.Black, CSng(PageBoundRight - 257 - right_margin), CSng(top_margin + 290))

        ' Top of the line-item grid, 330 units below the top margin. Every item row, column line
        ' and the overflow limit is measured from it.
        Dim item_header_top = top_margin + 330
        Dim unit_colBrush As New SolidBrush(Color.LightBlue)
        ' Shades the bottom 25 units of the rightmost 210-unit block, the row that later carries
        ' the Invoice Total label and value.
        Dim unit_col As New Rectangle(PageBoundRight - 210 - right_margin, PageBoundBottom - bottom_margin - 25, 210, 25)
        e.Graphics.FillRectangle(unit_colBrush, unit_col)
        ' The grid frame is page_height - 330 units tall. Because item_header_top is itself
        ' top_margin + 330, its bottom edge lands on the bottom margin.
        e.Graphics.DrawRectangle(Pens.Blue, left_margin, item_header_top, page_width, page_height - 330)

        e.Graphics.DrawLine(Pens.Blue, left_margin, item_header_top + 30, PageBoundRight - right_margin, item_header_top + 30)
        ' These horizontal rules sit 25 units apart above the bottom margin: the payment strip at
        ' 25, the totals rows in the last 70 units at 50 to 150, and the full-width line at 175
        ' that tops the tax summary.
        e.Graphics.DrawLine(Pens.Blue, left_margin, PageBoundBottom - bottom_margin - 25, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 25)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, PageBoundBottom - bottom_margin - 50, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 50)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, PageBoundBottom - bottom_margin - 75, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 75)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, PageBoundBottom - bottom_margin - 100, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 100)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, PageBoundBottom - bottom_margin - 125, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 125)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, PageBoundBottom - bottom_margin - 150, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 150)
        e.Graphics.DrawLine(Pens.Blue, left_margin, PageBoundBottom - bottom_margin - 175, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 175)
        ' Column dividers run from the grid top down to the tax summary line. Line sits 50 from
        ' the left margin, and Stock Code, Qty, Unit, Rate and Total sit 400, 260, 210, 140 and 70
        ' from the right margin. The Unit divider runs to the bottom and the Total divider stops
        ' at the payment strip, giving the totals block its value column.
        e.Graphics.DrawLine(Pens.Blue, left_margin + 50, item_header_top, left_margin + 50, PageBoundBottom - bottom_margin - 175)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 400 - right_margin, item_header_top, PageBoundRight - 400 - right_margin, PageBoundBottom - bottom_margin - 175)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 260 - right_margin, item_header_top, PageBoundRight - 260 - right_margin, PageBoundBottom - bottom_margin - 175)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 210 - right_margin, item_header_top, PageBoundRight - 210 - right_margin, PageBoundBottom - bottom_margin)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 140 - right_margin, item_header_top, PageBoundRight - 140 - right_margin, PageBoundBottom - bottom_margin - 175)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, item_header_top, PageBoundRight - 70 - right_margin, PageBoundBottom - bottom_margin - 25)
        ' The payment strip, which is the width left of the 210-unit totals block, is split at a
        ' quarter, a half and width/1.33 (about three quarters). For a width of 400 the dividers
        ' fall 100, 200 and about 300.75 units from the left margin.
        e.Graphics.DrawLine(Pens.Blue, CSng(left_margin + CDec((PageBoundRight - 210 - left_margin - right_margin) / 4)), PageBoundBottom - bottom_margin, CSng(left_margin + CDec((PageBoundRight - 210 - left_margin - right_margin) / 4)), PageBoundBottom - bottom_margin - 25)
        e.Graphics.DrawLine(Pens.Blue, CSng(left_margin + CDec((PageBoundRight - 210 - left_margin - right_margin) / 2)), PageBoundBottom - bottom_margin, CSng(left_margin + CDec((PageBoundRight - 210 - left_margin - right_margin) / 2)), PageBoundBottom - bottom_margin - 25)
        e.Graphics.DrawLine(Pens.Blue, CSng(left_margin + CDec((PageBoundRight - 210 - left_margin - right_margin) / 1.33)), PageBoundBottom - bottom_margin, CSng(left_margin + CDec((PageBoundRight - 210 - left_margin - right_margin) / 1.33)), PageBoundBottom - bottom_margin - 25)

        sub_header_font = New Font("Arial", 6, FontStyle.Regular, GraphicsUnit.Point)
        ' Labels sit 5 units into each strip cell; the paid amounts drawn at the end go 45 units
        ' into the same cells.
        e.Graphics.DrawString("Cash", sub_header_font, Brushes.Black, left_margin + 5, PageBoundBottom - bottom_margin - 20)
        e.Graphics.DrawString("Card", sub_header_font, Brushes.Black, CSng(left_margin + CDec((PageBoundRight - 210 - left_margin - right_margin) / 4) + 5), PageBoundBottom - bottom_margin - 20)
        e.Graphics.DrawString("Account", sub_header_font, Brushes.Black, CSng(left_margin + CDec((PageBoundRight - 210 - left_margin - right_margin) / 2) + 5), PageBoundBottom - bottom_margin - 20)
        e.Graphics.DrawString("Cheque", sub_header_font, Brushes.Black, CSng(left_margin + CDec((PageBoundRight - 210 - left_margin - right_margin) / 1.33) + 5), PageBoundBottom - bottom_margin - 20)

        ' Tax summary header row, 25 units high, between 175 and 150 above the bottom margin. It
        ' is divided at 80-unit steps into rate, gross, tax, net and a note column.
        e.Graphics.DrawLine(Pens.Blue, left_margin, PageBoundBottom - bottom_margin - 150, PageBoundRight - 210 - right_margin, PageBoundBottom - bottom_margin - 150)
        e.Graphics.DrawLine(Pens.Blue, left_margin + 80, PageBoundBottom - bottom_margin - 175, left_margin + 80, PageBoundBottom - bottom_margin - 150)
        e.Graphics.DrawLine(Pens.Blue, left_margin + 160, PageBoundBottom - bottom_margin - 175, left_margin + 160, PageBoundBottom - bottom_margin - 150)
        e.Graphics.DrawLine(Pens.Blue, left_margin + 240, PageBoundBottom - bottom_margin - 175, left_margin + 240, PageBoundBottom - bottom_margin - 150)
        e.Graphics.DrawLine(Pens.Blue, left_margin + 320, PageBoundBottom - bottom_margin - 175, left_margin + 320, PageBoundBottom - bottom_margin - 150)
        header_font = New Font("Arial", 9, FontStyle.Bold, GraphicsUnit.Point)
        e.Graphics.DrawString(CStr(ds.Tables("settings").Rows(0)("tax_label") & " Rate"), header_font, Brushes.Black, left_margin + 5, PageBoundBottom - bottom_margin - 170)
        e.Graphics.DrawString("Gross", header_font, Brushes.Black, left_margin + 85, PageBoundBottom - bottom_margin - 170)
        e.Graphics.DrawString(CStr(ds.Tables("settings").Rows(0)("tax_label")), header_font, Brushes.Black, left_margin + 165, PageBoundBottom - bottom_margin - 170)
        e.Graphics.DrawString("NET", header_font, Brushes.Black, left_margin + 245, PageBoundBottom - bottom_margin - 170)
        sub_header_font = New Font("Arial", 8, FontStyle.Italic, GraphicsUnit.Point)
        ' The summary is labelled pre-discount because vat_table sums line values before the
        ' transaction-level discount, which only enters at the totals.
        e.Graphics.DrawString("(Pre-discount " & CStr(ds.Tables("settings").Rows(0)("tax_label")) & " summary)", sub_header_font, Brushes.Black, left_margin + 325, PageBoundBottom - bottom_margin - 170)

        header_font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
        ' Headings sit 8 units into the 30-unit header band. The numeric columns below are drawn
        ' right-aligned a few units left of the next divider.
        e.Graphics.DrawString("Line", header_font, Brushes.Black, left_margin + 5, item_header_top + 8)
        e.Graphics.DrawString("Item Description", header_font, Brushes.Black, left_margin + 55, item_header_top + 8)
        e.Graphics.DrawString("Stock Code", header_font, Brushes.Black, PageBoundRight - 395 - right_margin, item_header_top + 8)
        e.Graphics.DrawString("Qty", header_font, Brushes.Black, PageBoundRight - 255 - right_margin, item_header_top + 8)
        e.Graphics.DrawString("Unit", header_font, Brushes.Black, PageBoundRight - 205 - right_margin, item_header_top + 8)
        e.Graphics.DrawString("Rate", header_font, Brushes.Black, PageBoundRight - 135 - right_margin, item_header_top + 8)
        e.Graphics.DrawString("Total", header_font, Brushes.Black, PageBoundRight - 65 - right_margin, item_header_top + 8)

        Dim formatting As New StringFormat
        ' Far alignment right-aligns text, so the x passed with this format marks where the text
        ' ends.
        formatting.Alignment = StringAlignment.Far

        Try
            ' line_number counts rows on the current page only and restarts at 0 on every page,
            ' while item_number keeps numbering across pages.
            line_number = 0
            ' Once every sale has printed, continuation pages skip this loop entirely and
            ' entry_index points into the refund pass instead.
            If Not sales_completed Then
                For i = entry_index To ItemData.Rows.Count - 1
                    With ItemData.Rows(i)
                        ' Zero-quantity rows count as sales here; only negative quantities go to
                        ' the refund pass.
                        If .Item("quantity") >= 0 Then
                            ' The room check runs before the row is counted or drawn. A row that
                            ' does not fit is neither totalled nor printed, and entry_index picks
                            ' it up again on the next page. For example, item_header_top 369,
                            ' bottom 1100 and bottom margin 39 give a limit of 801, and 389 + 20 ×
                            ' line_number first passes it at line_number 21.
                            If (item_header_top + 20 + 20 * line_number > (PageBoundBottom - bottom_margin - 260)) Then
                                e.HasMorePages = True 'Add a page
                                entry_index = i
                                header_font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
                                e.Graphics.DrawString("Continued on next page...", header_font, Brushes.Black, left_margin + 55, item_header_top + 60 + 20 * line_number)
                                e.Graphics.DrawString("Page Number: " & page_count, header_font, Brushes.Black, left_margin + 5, PageBoundBottom - bottom_margin - 44)
                                Exit Sub
                            End If
                            ' vat_table is keyed on the row's rate and adds line_total plus
                            ' discount_value, so all lines that share a rate merge into one
                            ' summary row. A rate seen for the first time creates its entry.
                            If vat_table.ContainsKey(.Item("vat_rate")) Then
                                vat_table(.Item("vat_rate")) = vat_table(.Item("vat_rate")) + .Item("line_total") + .Item("discount_value")
                            Else
                                vat_table.Add(.Item("vat_rate"), .Item("line_total") + .Item("discount_value"))
                            End If
                            ' Rows are drawn at item_header_top + 20 + 20 × line_number after this
                            ' increment, so the first row lands 40 units below the grid top, clear
                            ' of the 30-unit header band.
                            line_number += 1
                            item_number += 1
                            sub_header_font.Dispose()
                            sub_header_font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
                            e.Graphics.DrawString(CStr(item_number), sub_header_font, Brushes.Black, left_margin + 5, item_header_top + 20 + 20 * line_number)
                            e.Graphics.DrawString(.Item("description"), sub_header_font, Brushes.Black, left_margin + 55, item_header_top + 20 + 20 * line_number)
                            e.Graphics.DrawString(.Item("code"), sub_header_font, Brushes.Black, PageBoundRight - 395 - right_margin, item_header_top + 20 + 20 * line_number)
                            e.Graphics.DrawString(.Item("quantity"), sub_header_font, Brushes.Black, PageBoundRight - 255 - right_margin, item_header_top + 20 + 20 * line_number)
                            ' Unit price, rate and total are right-aligned to end 3 units inside
                            ' the Rate divider, the Total divider and the right margin.
                            e.Graphics.DrawString(String.Format("{0:f}", .Item("unit_price")), sub_header_font, Brushes.Black, PageBoundRight - 143 - right_margin, item_header_top + 20 + 20 * line_number, formatting)
                            e.Graphics.DrawString(String.Format("{0:f1}", .Item("vat_rate")), sub_header_font, Brushes.Black, PageBoundRight - 73 - right_margin, item_header_top + 20 + 20 * line_number, formatting)
                            e.Graphics.DrawString(String.Format("{0:f}", .Item("line_total")), sub_header_font, Brushes.Black, PageBoundRight - 3 - right_margin, item_header_top + 20 + 20 * line_number, formatting)
                            ' A discount line and a note each take one more 20-unit row, so one
                            ' item can use up to three rows. These extra rows are not part of the
                            ' room check above.
                            If Not IsDBNull(.Item("discount_text")) AndAlso Not String.IsNullOrEmpty(.Item("discount_text")) Then
                                line_number += 1
                                e.Graphics.DrawString(">> " & .Item("discount_text"), sub_header_font, Brushes.Black, left_margin + 55, item_header_top + 20 + 20 * line_number)
                                e.Graphics.DrawString(.Item("discount_value"), sub_header_font, Brushes.Black, PageBoundRight - 3 - right_margin, item_header_top + 20 + 20 * line_number, formatting)
                            End If
                            If Not IsDBNull(.Item("line_note")) AndAlso Not String.IsNullOrEmpty(.Item("line_note")) Then
                                line_number += 1
                                e.Graphics.DrawString(">> " & .Item("line_note"), sub_header_font, Brushes.Black, left_margin + 55, item_header_top + 20 + 20 * line_number)
                            End If
                            ' goods_total gathers the same line_total plus discount_value as
                            ' vat_table, so it matches the sum of the tax table's values.
                            goods_total += .Item("line_total") + .Item("discount_value")
                        End If
                    End With
                Next
                ' Reset so the refund pass below scans ItemData from its first row once every sale
                ' has printed.
                entry_index = 0
            End If
            ' Set on any page that gets past the sale loop, so later pages go straight to refunds.
            sales_completed = True
            Dim have_refunds As Boolean = False
            ' Scans every row, not just those still to print, so the Refunded Items heading
            ' repeats at the top of each page the refund pass reaches, including continuation
            ' pages.
            For Each R As DataRow In ItemData.Rows
                If R.Item("quantity") < 0 Then
                    have_refunds = True
                End If
            Next
            If have_refunds Then
                ' Leaves one blank row before the heading. Because the loop below increments again
                ' before drawing, another blank row sits between the heading and the first refund.
                line_number += 2
                sub_header_font = New Font("Arial", 10, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
                e.Graphics.DrawString("Refunded Items", sub_header_font, Brushes.Black, left_margin + 55, item_header_top + 20 + 20 * line_number)
                line_number += 1
            End If
            ' Uses the same paging scheme as the sale loop; entry_index saved here makes the next
            ' page resume the refund pass at that row. Refund rows show a discount line but no
            ' line note.
            For i = entry_index To ItemData.Rows.Count - 1
                With ItemData.Rows(i)
                    If .Item("quantity") < 0 Then
                        If (item_header_top + 20 + 20 * line_number > (PageBoundBottom - bottom_margin - 260)) Then
                            e.HasMorePages = True 'Add a page
                            entry_index = i
                            header_font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
                            e.Graphics.DrawString("Continued on next page...", header_font, Brushes.Black, left_margin + 55, item_header_top + 60 + 20 * line_number)
                            e.Graphics.DrawString("Page Number: " & page_count, header_font, Brushes.Black, left_margin + 5, PageBoundBottom - bottom_margin - 44)
                            Exit Sub
                        End If
                        If vat_table.ContainsKey(.Item("vat_rate")) Then
                            vat_table(.Item("vat_rate")) = vat_table(.Item("vat_rate")) + .Item("line_total") + .Item("discount_value")
                        Else
                            vat_table.Add(.Item("vat_rate"), .Item("line_total") + .Item("discount_value"))
                        End If
                        line_number += 1
                        item_number += 1
                        sub_header_font.Dispose()
                        sub_header_font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
                        e.Graphics.DrawString(CStr(item_number), sub_header_font, Brushes.Black, left_margin + 5, item_header_top + 20 + 20 * line_number)
                        e.Graphics.DrawString(.Item("description"), sub_header_font, Brushes.Black, left_margin + 55, item_header_top + 20 + 20 * line_number)
                        e.Graphics.DrawString(.Item("code"), sub_header_font, Brushes.Black, PageBoundRight - 395 - right_margin, item_header_top + 20 + 20 * line_number)
                        e.Graphics.DrawString(.Item("quantity"), sub_header_font, Brushes.Black, PageBoundRight - 255 - right_margin, item_header_top + 20 + 20 * line_number)
                        e.Graphics.DrawString(String.Format("{0:f}", .Item("unit_price")), sub_header_font, Brushes.Black, PageBoundRight - 143 - right_margin, item_header_top + 20 + 20 * line_number, formatting)
                        e.Graphics.DrawString(String.Format("{0:f1}", .Item("vat_rate")), sub_header_font, Brushes.Black, PageBoundRight - 73 - right_margin, item_header_top + 20 + 20 * line_number, formatting)
                        e.Graphics.DrawString(String.Format("{0:f}", .Item("line_total")), sub_header_font, Brushes.Black, PageBoundRight - 3 - right_margin, item_header_top + 20 + 20 * line_number, formatting)
                        If Not IsDBNull(.Item("discount_text")) AndAlso Not String.IsNullOrEmpty(.Item("discount_text")) Then
                            line_number += 1
                            e.Graphics.DrawString(">> " & .Item("discount_text"), sub_header_font, Brushes.Black, left_margin + 55, item_header_top + 20 + 20 * line_number)
                            e.Graphics.DrawString(.Item("discount_value"), sub_header_font, Brushes.Black, PageBoundRight - 3 - right_margin, item_header_top + 20 + 20 * line_number, formatting)
                        End If
                        goods_total += .Item("line_total") + .Item("discount_value")
                    End If
                End With
            Next
        Catch
            ' Any exception while reading or drawing rows, such as a missing column, shows this
            ' message and ends the page without drawing the totals section.
            MsgBox("Transaction details are not available for this transaction.", MsgBoxStyle.Information)
            Exit Sub
        End Try


        Dim current_item As KeyValuePair(Of Decimal, Decimal)
        ' This point is reached only on the page that finished all rows, so the tax total is
        ' summed once per job. With inclusive pricing, each gross sum yields its tax content: 120
        ' at 20% gives 120 - 120/1.2 = 20. With exclusive pricing, tax is added on the net sum:
        ' 100 at 20% gives 120 - 100 = 20. The ×100/100 leaves the figure unrounded.
        For Each current_item In vat_table
            If ds.Tables("settings").Rows(0)("till_vat_inclusive") = True Then
                vat_total += (CDbl(current_item.Value) - CDbl(current_item.Value) / (1 + CDbl(current_item.Key) * 0.01)) * 100 / 100
            Else
                vat_total += (current_item.Value * (1 + current_item.Key / 100) - current_item.Value) * 100 / 100
            End If
        Next

        Dim next_note As String = ""
        ' Stored values take precedence; only missing ones are computed and written back into the
        ' transaction row as two-decimal strings, which later lines convert back to Decimal. The
        ' charge depends on the discount value filled in just above. For example, goods 120,
        ' discount 10%, charge 2.5% and a tax total of 20 give tax 18.00, discount 12.00 and
        ' charge (120 - 12) × 2.5 / 100 = 2.70.
        If IsDBNull(SelectedTransaction("transaction_vat_value")) Then SelectedTransaction("transaction_vat_value") = String.Format("{0:f}", vat_total * (1 - SelectedTransaction("transaction_discount") / 100))
        If IsDBNull(SelectedTransaction("transaction_discount_value")) Then SelectedTransaction("transaction_discount_value") = String.Format("{0:f}", goods_total * (SelectedTransaction("transaction_discount") / 100))
        If IsDBNull(SelectedTransaction("transaction_charge_value")) Then SelectedTransaction("transaction_charge_value") = String.Format("{0:f}", (goods_total - SelectedTransaction("transaction_discount_value")) * (SelectedTransaction("transaction_charge") / 100))
        Dim calculated_discount As Decimal = SelectedTransaction("transaction_discount_value")
        Dim calculated_goods As Decimal = goods_total - calculated_discount
        Dim calculated_vat As Decimal = SelectedTransaction("transaction_vat_value")
        Dim total_items As Decimal
        ' Under inclusive pricing the tax is already inside the discounted goods, so it is shown
        ' but not added. Exclusive pricing adds it, e.g. 108 + 18 = 126.
        If ds.Tables("settings").Rows(0)("till_vat_inclusive") = True Then
            total_items = calculated_goods
        Else
            total_items = calculated_goods + calculated_vat
        End If

        Dim calculated_charge As Decimal
        ' An ACC CREDIT transaction shows its charge as negative, which lowers the invoice total;
        ' every other type adds the charge.
        If SelectedTransaction("transaction_type") = "ACC CREDIT" Then
            calculated_charge = -SelectedTransaction("transaction_charge_value")
        Else
            calculated_charge = SelectedTransaction("transaction_charge_value")
        End If
        ' For example, exclusive pricing with goods after discount of 108, tax 18 and charge 2.70
        ' gives 128.70.
        Dim Invoice_total As Decimal = total_items + calculated_charge

        ' The note names the discount percentage only when the discount value is above zero;
        ' otherwise next_note stays empty and a blank string is drawn.
        If SelectedTransaction("transaction_discount_value") > 0 Then next_note = "An account discount of " & SelectedTransaction("transaction_discount") & "% is applied to this transaction."

        ' Each tax rate gets its own 25-unit row under the summary header. Row n spans from 150 -
        ' 25(n - 1) to 150 - 25n above the bottom margin, so the first sits between 150 and 125.
        ' Its text is drawn 170 - 25n above the margin, 5 units below the row's top.
        Dim rate_count As Integer = 1
        For Each current_item In vat_table
            e.Graphics.DrawLine(Pens.Blue, left_margin, PageBoundBottom - bottom_margin - (150 - rate_count * 25), PageBoundRight - 210 - right_margin, PageBoundBottom - bottom_margin - (150 - rate_count * 25))
            e.Graphics.DrawLine(Pens.Blue, left_margin + 80, PageBoundBottom - bottom_margin - (150 - 25 * (rate_count - 1)), left_margin + 80, PageBoundBottom - bottom_margin - (150 - 25 * rate_count))
            e.Graphics.DrawLine(Pens.Blue, left_margin + 160, PageBoundBottom - bottom_margin - (150 - 25 * (rate_count - 1)), left_margin + 160, PageBoundBottom - bottom_margin - (150 - 25 * rate_count))
            e.Graphics.DrawLine(Pens.Blue, left_margin + 240, PageBoundBottom - bottom_margin - (150 - 25 * (rate_count - 1)), left_margin + 240, PageBoundBottom - bottom_margin - (150 - 25 * rate_count))
            e.Graphics.DrawLine(Pens.Blue, left_margin + 320, PageBoundBottom - bottom_margin - (150 - 25 * (rate_count - 1)), left_margin + 320, PageBoundBottom - bottom_margin - (150 - 25 * rate_count))
            sub_header_font = New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Point)
            e.Graphics.DrawString(String.Format("{0:f1}", current_item.Key), sub_header_font, Brushes.Black, CSng(left_margin + 75), CSng(PageBoundBottom - bottom_margin - 170 + rate_count * 25), formatting)
            ' Inclusive sums are gross: the value is shown as gross, its tax content as tax and
            ' the remainder as net, so 120 at 20% shows 120, 20 and 100. Exclusive sums are net:
            ' 100 at 20% shows gross 120, tax 20 and net 100.
            If ds.Tables("settings").Rows(0)("till_vat_inclusive") = True Then
                e.Graphics.DrawString(String.Format("{0:c}", current_item.Value), sub_header_font, Brushes.Black, CSng(left_margin + 155), CSng(PageBoundBottom - bottom_margin - 170 + rate_count * 25), formatting)
                e.Graphics.DrawString(String.Format("{0:c}", CDbl(current_item.Value) - CDbl(current_item.Value) / (1 + CDbl(current_item.Key) * CDbl(0.01))), sub_header_font, Brushes.Black, CSng(left_margin + 235), CSng(PageBoundBottom - bottom_margin - 170 + rate_count * 25), formatting)
                e.Graphics.DrawString(String.Format("{0:c}", CDbl(current_item.Value) - (CDbl(current_item.Value) - CDbl(current_item.Value) / (1 + CDbl(current_item.Key) * CDbl(0.01))) * 100 / 100), sub_header_font, Brushes.Black, CSng(left_margin + 315), CSng(PageBoundBottom - bottom_margin - 170 + rate_count * 25), formatting)
            Else
                e.Graphics.DrawString(String.Format("{0:c}", CDbl(current_item.Value) + CDbl(current_item.Value * current_item.Key) * 0.01), sub_header_font, Brushes.Black, CSng(left_margin + 155), CSng(PageBoundBottom - bottom_margin - 170 + rate_count * 25), formatting)
                e.Graphics.DrawString(String.Format("{0:c}", CDbl(current_item.Value * current_item.Key) * 0.01), sub_header_font, Brushes.Black, CSng(left_margin + 235), CSng(PageBoundBottom - bottom_margin - 170 + rate_count * 25), formatting)
                e.Graphics.DrawString(String.Format("{0:c}", current_item.Value), sub_header_font, Brushes.Black, CSng(left_margin + 315), CSng(PageBoundBottom - bottom_margin - 170 + rate_count * 25), formatting)
            End If
            rate_count += 1
        Next

        header_font = New Font("Arial", 9, FontStyle.Bold, GraphicsUnit.Point)
        ' The bottom-left page number sits in the same spot used on continuation pages.
        e.Graphics.DrawString("Page Number: " & page_count, header_font, Brushes.Black, left_margin + 5, PageBoundBottom - bottom_margin - 44)

        ' Labels end 73 units from the right margin and values end 3 units inside it. The rows are
        ' 25 units apart to match the rules across the last 70 units, and the top row shares the
        ' tax summary header row.
        e.Graphics.DrawString("Goods:", header_font, Brushes.Black, CSng(PageBoundRight - 73 - right_margin), PageBoundBottom - bottom_margin - 170, formatting)
        e.Graphics.DrawString("Discounts:", header_font, Brushes.Black, CSng(PageBoundRight - 73 - right_margin), PageBoundBottom - bottom_margin - 145, formatting)
        e.Graphics.DrawString("Sub Total:", header_font, Brushes.Black, CSng(PageBoundRight - 73 - right_margin), PageBoundBottom - bottom_margin - 120, formatting)
        ' Under inclusive pricing the tax is labelled as content, because it is part of the totals
        ' rather than added to them.
        If ds.Tables("settings").Rows(0)("till_vat_inclusive") = True Then
            e.Graphics.DrawString(CStr(ds.Tables("settings").Rows(0)("tax_label") & " (Content):"), header_font, Brushes.Black, CSng(PageBoundRight - 73 - right_margin), CSng(PageBoundBottom - bottom_margin - 95), formatting)
        Else
            e.Graphics.DrawString(CStr(ds.Tables("settings").Rows(0)("tax_label") & ":"), header_font, Brushes.Black, CSng(PageBoundRight - 73 - right_margin), CSng(PageBoundBottom - bottom_margin - 95), formatting)
        End If
        e.Graphics.DrawString("Total Goods:", header_font, Brushes.Black, CSng(PageBoundRight - 73 - right_margin), CSng(PageBoundBottom - bottom_margin - 70), formatting)
        e.Graphics.DrawString("Surcharge:", header_font, Brushes.Black, CSng(PageBoundRight - 73 - right_margin), CSng(PageBoundBottom - bottom_margin - 45), formatting)
        e.Graphics.DrawString("Invoice Total:", header_font, Brushes.Black, CSng(PageBoundRight - 73 - right_margin), CSng(PageBoundBottom - bottom_margin - 20), formatting)

        sub_header_font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        ' goods_total is the pre-discount figure. Sub Total subtracts the account discount, and
        ' Total Goods adds tax only under exclusive pricing.
        e.Graphics.DrawString(String.Format("{0:f}", goods_total), sub_header_font, Brushes.Black, CSng(PageBoundRight - 3 - right_margin), CSng(PageBoundBottom - bottom_margin - 170), formatting)
        e.Graphics.DrawString(String.Format("{0:f}", calculated_discount), sub_header_font, Brushes.Black, CSng(PageBoundRight - 3 - right_margin), CSng(PageBoundBottom - bottom_margin - 145), formatting)
        e.Graphics.DrawString(String.Format("{0:f}", calculated_goods), sub_header_font, Brushes.Black, CSng(PageBoundRight - 3 - right_margin), CSng(PageBoundBottom - bottom_margin - 120), formatting)
        e.Graphics.DrawString(String.Format("{0:f}", calculated_vat), sub_header_font, Brushes.Black, CSng(PageBoundRight - 3 - right_margin), CSng(PageBoundBottom - bottom_margin - 95), formatting)
        e.Graphics.DrawString(String.Format("{0:f}", total_items), sub_header_font, Brushes.Black, CSng(PageBoundRight - 3 - right_margin), CSng(PageBoundBottom - bottom_margin - 70), formatting)
        e.Graphics.DrawString(String.Format("{0:f}", calculated_charge), sub_header_font, Brushes.Black, CSng(PageBoundRight - 3 - right_margin), CSng(PageBoundBottom - bottom_margin - 45), formatting)
        sub_header_font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
        ' Only the final total uses currency formatting; the other totals print as plain
        ' two-decimal numbers.
        e.Graphics.DrawString(String.Format("{0:c}", Invoice_total), sub_header_font, Brushes.Black, CSng(PageBoundRight - 3 - right_margin), CSng(PageBoundBottom - bottom_margin - 20), formatting)

        sub_header_font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        ' The discount note shares the Total Goods row height but sits at the left margin.
        e.Graphics.DrawString(next_note, sub_header_font, Brushes.Black, left_margin + 5, CSng(PageBoundBottom - bottom_margin - 70))
        If Not IsDBNull(SelectedTransaction("transaction_payment_type")) Then
            ' transaction_payment_type holds comma-separated Type=amount pairs, so
            ' "Cash=10.00,Account=5.50" yields Cash 10.00 and Account 5.50. Each pair must contain
            ' '=' and each type may appear only once. A missing '=' raises an index error and a
            ' repeated type makes Add throw, and no Try surrounds this block. The amount text is
            ' converted to Decimal when it is added.
            Dim total_string() As String = Split(CStr(SelectedTransaction("transaction_payment_type")), ",")
            Dim paid_values As New Dictionary(Of String, Decimal)
            For Each next_type As String In total_string
                paid_values.Add(Split(next_type, "=")(0), Split(next_type, "=")(1))
            Next
            sub_header_font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
            ' Each amount is drawn 45 units into its strip cell. Credit and debit cards share the
            ' Card cell and draw at the same spot, and types outside these cases are not printed.
            For Each paid_value In paid_values
                Dim payment_type As String = paid_value.Key
                Select Case payment_type
                    Case "Cash"
                        e.Graphics.DrawString(String.Format("{0:c}", paid_value.Value), sub_header_font, Brushes.Black, left_margin + 45, PageBoundBottom - bottom_margin - 19)
                    Case "Credit Card", "Debit Card"
                        e.Graphics.DrawString(String.Format("{0:c}", paid_value.Value), sub_header_font, Brushes.Black, CSng(left_margin + CDec((PageBoundRight - 210 - left_margin - right_margin) / 4) + 45), PageBoundBottom - bottom_margin - 19)
                    Case "Account"
                        e.Graphics.DrawString(String.Format("{0:c}", paid_value.Value), sub_header_font, Brushes.Black, CSng(left_margin + CDec((PageBoundRight - 210 - left_margin - right_margin) / 2) + 45), PageBoundBottom - bottom_margin - 19)
                    Case "Cheque"
                        e.Graphics.DrawString(String.Format("{0:c}", paid_value.Value), sub_header_font, Brushes.Black, CSng(left_margin + CDec((PageBoundRight - 210 - left_margin - right_margin) / 1.33) + 45), PageBoundBottom - bottom_margin - 19)
                End Select
            Next
        End If
        ' Runs only at the end of the final page, giving the preview form's print_preview the
        ' total page count as its Rows value.
        My.Forms.preview.print_preview.Rows = page_count
    End Sub
#End Region
End Class
