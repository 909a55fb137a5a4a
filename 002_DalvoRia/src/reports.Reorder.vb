' Builds a stock reorder report in ListView1 from the "suppliers" and "stock" tables of ds, and
' fills POTable with a line number, quantity and item code for each listed item. Column order
' comes from a saved comma-separated setting, which is reset to a default ten-column order when it
' is missing or malformed. For each supplier in turn, tracked items at or below their reorder
' level get a required quantity, optionally rounded up to whole boxes, and only items needing a
' positive quantity are listed. A green total row carrying the summed line cost always ends the
' list, and the preview, print and export buttons depend on rows above it. Closing the form logs,
' re-enables terminal_screen's Timer1 and disposes the form.
Imports System.ComponentModel
Imports Tamir.SharpSSH.jsch

Partial Public Class reports
    Inherits System.Windows.Forms.Form

#Region "Reorder List"
    Private Sub btn_reorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_reorder.Click
        terminal_screen.WriteSysLog("<RS> Report Run Request - Stock Reorder - Supplier:" & cb_suppliers.Text)

        ListView1.Clear()

        ' A fresh table each run means POTable holds only the lines of the current report.
        POTable = New DataTable

        ListView1.Columns.Clear()
        ListView1.Items.Clear()

        POTable.Columns.Add("Line")
        POTable.Columns.Add("Qty")
        POTable.Columns.Add("Code")

        ' Index 0 of the supplier list stands for all suppliers, matching the filter applied per
        ' row further down.
        If cb_suppliers.SelectedIndex > 0 Then
            IsSpecificSupplier = True
        Else
            IsSpecificSupplier = False
        End If

        If Not String.IsNullOrEmpty(My.Settings.reports_order_reorder) Then
            ' The setting must split into exactly ten names, otherwise the default order is
            ' written back over it.
            If Split(My.Settings.reports_order_reorder, ",").Length <> 10 Then
                My.Settings.reports_order_reorder = "Supplier,Local Code,Supplier Code,Description,Current,Minimum,Full Inv,Box,Required,Line Cost"
            End If
        Else
            My.Settings.reports_order_reorder = "Supplier,Local Code,Supplier Code,Description,Current,Minimum,Full Inv,Box,Required,Line Cost"
        End If

        Dim listColumns As String() = Split(My.Settings.reports_order_reorder, ",")

        ' Hidden columns get zero width instead of being left out, so each named column still
        ' exists and cell positions in the rows below match header positions.
        For Each column As String In listColumns

            Select Case column
                Case "Supplier"
                    ListView1.Columns.Add("Supplier").Width = 150
                Case "Local Code"
                    If check_our_code.Checked Then
                        ListView1.Columns.Add("Local Code").Width = 105
                    Else
                        ListView1.Columns.Add("Local Code").Width = 0
                    End If
                Case "Supplier Code"
                    If check_supplier_code.Checked Then
                        ListView1.Columns.Add("Supplier Code").Width = 105
                    Else
                        ListView1.Columns.Add("Supplier Code").Width = 0
                    End If
                Case "Description"
                    ListView1.Columns.Add("Description").Width = 200
                Case "Current"
                    If Not check_reorder_only.Checked Then
                        ListView1.Columns.Add("Current").Width = 75
                    Else
                        ListView1.Columns.Add("Current").Width = 0
                    End If
                Case "Minimum"
                    If Not check_reorder_only.Checked Then
                        ListView1.Columns.Add("Minimum").Width = 75
                    Else
                        ListView1.Columns.Add("Minimum").Width = 0
                    End If
                Case "Full Inv"
                    If Not check_reorder_only.Checked Then
                        ListView1.Columns.Add("Full Inv").Width = 75
                    Else
                        ListView1.Columns.Add("Full Inv").Width = 0
                    End If
                Case "Box"
                    If Not check_reorder_only.Checked Then
                        ListView1.Columns.Add("Box").Width = 75
                    Else
                        ListView1.Columns.Add("Box").Width = 0
                    End If
                Case "Required"
                    ListView1.Columns.Add("Required").Width = 75
                Case "Line Cost"
                    ListView1.Columns.Add("Line Cost").Width = 75
            End Select

        Next

        ' Sums only the lines whose unit cost is above zero, for the total row.
        Dim LineCost As Decimal = 0

        'populate listview
        lab_reorder_pleasewait.Visible = True
        ' Lets the please-wait label paint before the long scan starts.
        Application.DoEvents()
        ' Suppliers are the outer loop, so report rows come out grouped by supplier in
        ' supplier-table order, with the full stock table scanned once per supplier.
        For x = 0 To ds.Tables("suppliers").Rows.Count - 1
            For i = 0 To ds.Tables("stock").Rows.Count - 1
                ' An item qualifies only if it belongs to this supplier, has a reorder level other
                ' than -1 and has level tracking on; And evaluates every comparison.
                If ds.Tables("stock").Rows(i).Item("item_supplier") = ds.Tables("suppliers").Rows(x).Item("supplier_id") And Not ds.Tables("stock").Rows(i).Item("item_reorder") = -1 And ds.Tables("stock").Rows(i).Item("track_level") = True Then
                    If ds.Tables("stock").Rows(i).Item("item_stock_level") <= ds.Tables("stock").Rows(i).Item("item_reorder") Then
                        ' With the first entry selected every supplier passes; otherwise only the
                        ' selected supplier id does.
                        If cb_suppliers.SelectedIndex = 0 Or ds.Tables("suppliers").Rows(x).Item("supplier_id") = cb_suppliers.SelectedValue Then

                            'prepare Required column first (skip if 0)
                            Dim required As Single = 0

                            ' Full inventory mode needs high level minus current, otherwise
                            ' reorder level minus current; e.g. current 3, reorder 5, high 20
                            ' gives 17 or 2. An item exactly at its reorder level gives 0 in the
                            ' second mode and is skipped.
                            If cb_restock.SelectedIndex = cb_restock.FindStringExact("To Full Inventory") Then
                                required = ds.Tables("stock").Rows(i).Item("item_high_level") - ds.Tables("stock").Rows(i).Item("item_stock_level")
                            Else
                                required = ds.Tables("stock").Rows(i).Item("item_reorder") - ds.Tables("stock").Rows(i).Item("item_stock_level")
                            End If

                            'round required up to whole boxes
                            If check_round_bulk.Checked Then
                                ' Rounding applies only when box code, box quantity and high level
                                ' are all set to something other than "-1".
                                If Not ds.Tables("stock").Rows(i).Item("item_box_code") = "-1" And Not ds.Tables("stock").Rows(i).Item("item_box_quantity") = "-1" And Not ds.Tables("stock").Rows(i).Item("item_high_level") = "-1" Then
                                    ' A box quantity above zero is needed here, since the loop
                                    ' below adds it until the target is reached and would never
                                    ' end on zero.
                                    If required > 0 And ds.Tables("stock").Rows(i).Item("item_box_quantity") > 0 Then
                                        Dim boxes As Decimal = ds.Tables("stock").Rows(i).Item("item_box_quantity")

                                        ' Starts at one box and adds boxes until the total covers
                                        ' the need; e.g. required 17 with boxes of 6 goes 6, 12,
                                        ' 18. With the full-inventory limit and a high level of 15
                                        ' it stops at 12, so the result can fall short of the
                                        ' need, but never below one box.
                                        While Convert.ToSingle(boxes) < required
                                            If check_limit_full_inv.Checked And boxes + ds.Tables("stock").Rows(i).Item("item_box_quantity") > ds.Tables("stock").Rows(i).Item("item_high_level") Then
                                                Exit While
                                            Else
                                                boxes += ds.Tables("stock").Rows(i).Item("item_box_quantity")
                                            End If
                                        End While

                                        ' The required quantity becomes the whole-box total.
                                        required = boxes
                                    End If
                                End If
                            End If

                            ' Items needing zero or less are left out of both the list and
                            ' POTable.
                            If required > 0 Then
                                Dim item As New ListViewItem

                                ' Cells are built in the same setting order as the headers, so
                                ' each value lands under its own column.
                                For Each column As String In listColumns

                                    Dim columnvalue As String = Nothing

                                    Select Case column
                                        Case "Supplier"
                                            columnvalue = ds.Tables("suppliers").Rows(x).Item("supplier_name")
                                        Case "Local Code"
                                            columnvalue = ds.Tables("stock").Rows(i).Item("item_id")
                                        Case "Supplier Code"
                                            ' A supplier code of "-1" is shown as a blank cell.
                                            If Not ds.Tables("stock").Rows(i).Item("item_supplier_code") = "-1" Then
                                                columnvalue = ds.Tables("stock").Rows(i).Item("item_supplier_code")
                                            Else
                                                columnvalue = ""
                                            End If
                                        Case "Description"
                                            columnvalue = ds.Tables("stock").Rows(i).Item("item_description")
                                        Case "Current"
                                            columnvalue = ds.Tables("stock").Rows(i).Item("item_stock_level")
                                        Case "Minimum"
                                            columnvalue = ds.Tables("stock").Rows(i).Item("item_reorder")
                                        Case "Full Inv"
                                            columnvalue = ds.Tables("stock").Rows(i).Item("item_high_level")
                                        Case "Box"
                                            If Not ds.Tables("stock").Rows(i).Item("item_box_quantity") = "-1" Then
                                                columnvalue = ds.Tables("stock").Rows(i).Item("item_box_quantity")
                                            Else
                                                columnvalue = ""
                                            End If
                                        Case "Required"
                                            columnvalue = required
                                        Case "Line Cost"
                                            ' Line cost is required times the VAT-inclusive unit
                                            ' cost, formatted as currency; e.g. 18 at 2.50 shows
                                            ' 45.00 in local currency. A cost of zero or less
                                            ' shows zero and adds nothing to the total.
                                            If ds.Tables("stock").Rows(i).Item("item_cost_incvat") > 0 Then
                                                columnvalue = String.Format("{0:c}", required * ds.Tables("stock").Rows(i).Item("item_cost_incvat"))
                                                LineCost += required * ds.Tables("stock").Rows(i).Item("item_cost_incvat")
                                            Else
                                                columnvalue = String.Format("{0:c}", 0)
                                            End If
                                    End Select

                                    ' The value for the first header becomes the item text, and
                                    ' every later value becomes a subitem.
                                    If column = ListView1.Columns.Item(0).Text Then
                                        item.Text = columnvalue
                                    Else
                                        item.SubItems.Add(columnvalue)
                                    End If
                                Next

                                ListView1.Items.Add(item)

                                Dim dr As DataRow
                                dr = POTable.NewRow

                                ' The line number is the list count after adding this row, padded
                                ' to three digits, e.g. the seventh row gives "007", so POTable
                                ' lines pair one to one with report rows.
                                dr("Line") = ListView1.Items.Count.ToString.PadLeft(3, "0"c)
                                dr("Qty") = required
                                dr("Code") = ds.Tables("stock").Rows(i).Item("item_id")

                                POTable.Rows.Add(dr)

                            End If
                        End If
                    End If
                End If
            Next
        Next

        ' The total row is still added below even when nothing qualified.
        If ListView1.Items.Count = 0 Then
            MsgBox("No reorder requirements to display!", MsgBoxStyle.Information)
        End If

        ' Naming each cell after its column header lets cells be fetched by column name rather
        ' than position.
        For i = 0 To ListView1.Items.Count - 1
            For x = 0 To ListView1.Items(i).SubItems.Count - 1
                ListView1.Items(i).SubItems(x).Name = ListView1.Columns(x).Text
            Next
        Next

        Dim lastRow As New ListViewItem
        Dim tmpText As String

        ' The total row has one cell per column, blank except Line Cost, which shows the
        ' accumulated sum.
        For x = 0 To ListView1.Columns.Count - 1
            tmpText = ""

            Select Case ListView1.Columns(x).Text
                Case "Line Cost"
                    tmpText = String.Format("{0:c}", LineCost)
            End Select

            If x = 0 Then
                lastRow.Text = tmpText
            Else
                lastRow.SubItems.Add(tmpText)
            End If
        Next

        lastRow.BackColor = Color.LightGreen

        ListView1.Items.Add(lastRow)

        lab_reorder_pleasewait.Visible = False
        Application.DoEvents()

        ' The total row is always present, so a count above one means at least one real reorder
        ' line exists.
        If ListView1.Items.Count > 1 Then
            btn_preview.Enabled = True
            btn_print.Enabled = True
            btn_export.Enabled = True
        Else
            btn_preview.Enabled = False
            btn_print.Enabled = False
            btn_export.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Closing logs the event, turns terminal_screen's Timer1 back on and releases the form's
    ''' resources.
    ''' </summary>
    Private Sub reports_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        terminal_screen.WriteSysLog("<RS> Reports screen closing...")
        terminal_screen.Timer1.Enabled = True
        Me.Dispose()
    End Sub

#End Region
End Class
