Imports Microsoft.PointOfService

Partial Public Class reports
    Inherits System.Windows.Forms.Form

#Region "Stock List"
    ''' <summary>
    ''' Builds the report from the stock table already held in ds, not from a new query. Items that
    ''' pass the department and supplier filters each get one row, and a green totals row ends the
    ''' list.
    ''' </summary>
    Private Sub btn_stock_list_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_stock_list.Click
        terminal_screen.WriteSysLog("<RS> Report Run Request - Stock List - Department:" & cb_stocklist_department.Text & " Supplier:" & cb_supplier_stock.Text)

        ListView1.Clear()
        ' HiddenColumns is refilled on each run, so it names only the columns this run adds at
        ' zero width.
        HiddenColumns.Clear()

        ' The saved order must name exactly twelve columns, else it goes back to the default.
        If String.IsNullOrEmpty(My.Settings.reports_order_stock) OrElse Split(My.Settings.reports_order_stock, ",").Length <> 12 Then
            My.Settings.reports_order_stock = "Stock Code,Barcode,Description,Department,Supplier,Supplier Code,Stock Level,Warehouse,Reorder Level,Full Inv,Cost,Retail"
        End If

        ' This one array drives both the column headers and the cell values below, so cell x
        ' always lines up with column x.
        Dim listColumns As String() = Split(My.Settings.reports_order_stock, ",")

        For Each column As String In listColumns
            Select Case column
                ' Every entry gets a column here. Names matching no case fall to Case Else at
                ' width 80, and their cells stay empty because the value Select below has no case
                ' for them.
                Case "Stock Code", "Barcode", "Supplier Code" : ListView1.Columns.Add(column).Width = 110
                Case "Description" : ListView1.Columns.Add(column).Width = 220
                Case "Department", "Supplier" : ListView1.Columns.Add(column).Width = 140
                Case "Warehouse"
                    ' An unticked Warehouse column is kept at width 0 rather than left out, so the
                    ' column positions still match listColumns.
                    If check_show_warehouse.Checked Then
                        ListView1.Columns.Add(column, 80, HorizontalAlignment.Right)
                    Else
                        ListView1.Columns.Add(column, 0, HorizontalAlignment.Right) : HiddenColumns.Add(column)
                    End If
                Case Else : ListView1.Columns.Add(column, 80, HorizontalAlignment.Right)
            End Select
        Next

        lab_stocklist_pleasewait.Visible = True
        ' DoEvents lets the wait label paint before the loop runs; no BeginUpdate is used, so rows
        ' repaint as they are added.
        Application.DoEvents()

        ' A department ID of -1 means all departments; it is tested per item in the filter below.
        Dim dept As Department = cb_stocklist_department.SelectedItem
        Dim total_level, total_warehouse As Decimal
        Dim item_count As Integer = 0

        For Each stock As DataRow In ds.Tables("stock").Rows
            ' Department -1 and supplier index 0 take every item.
            If (dept.ID = -1 OrElse stock("item_department") = dept.ID) And (cb_supplier_stock.SelectedIndex = 0 OrElse stock("item_supplier") = cb_supplier_stock.SelectedValue) Then
                Dim item As New ListViewItem
                Dim warehouse As Decimal = 0
                ' Warehouse stays 0 when the stock table has no storage_level column or the value
                ' is DBNull, so the total can still add it.
                If ds.Tables("stock").Columns.Contains("storage_level") AndAlso Not IsDBNull(stock("storage_level")) Then warehouse = stock("storage_level")

                For x = 0 To listColumns.Length - 1
                    Dim value As String = ""
                    Select Case listColumns(x)
                        Case "Stock Code" : value = stock("item_id")
                        ' Appending "" turns a DBNull barcode or description into an empty string.
                        Case "Barcode" : value = stock("item_barcode") & ""
                        Case "Description" : value = stock("item_description") & ""
                        Case "Department"
                            ' Any department or supplier id with no matching row shows "None"
                            ' instead of failing on an empty result.
                            Dim d As DataRow() = ds.Tables("departments").Select("department_id =" & stock("item_department"))
                            If d.Length > 0 Then value = d(0)("department_name") Else value = "None"
                        Case "Supplier"
                            Dim s As DataRow() = ds.Tables("suppliers").Select("supplier_id =" & stock("item_supplier"))
                            If s.Length > 0 Then value = s(0)("supplier_name") Else value = "None"
                        ' A stored -1 for supplier code, reorder level or full inventory leaves
                        ' the cell empty.
                        Case "Supplier Code" : If Not stock("item_supplier_code") & "" = "-1" Then value = stock("item_supplier_code") & ""
                        Case "Stock Level" : value = stock("item_stock_level")
                        Case "Warehouse" : value = warehouse
                        Case "Reorder Level" : If Not stock("item_reorder") = -1 Then value = stock("item_reorder")
                        Case "Full Inv" : If Not stock("item_high_level") & "" = "-1" Then value = stock("item_high_level")
                        ' The "f" format gives two decimals, so a cost of 3.5 shows as 3.50.
                        Case "Cost" : value = String.Format("{0:f}", stock("item_cost_incvat"))
                        Case "Retail" : value = String.Format("{0:f}", stock("item_retail"))
                    End Select
                    If x = 0 Then item.Text = value Else item.SubItems.Add(value)
                Next

                ListView1.Items.Add(item)
                item_count += 1
                ' Totals cover only listed items: levels 4 and 6 with warehouse 2 and 0 give 10
                ' and 2.
                total_level += stock("item_stock_level")
                total_warehouse += warehouse
            End If
        Next

        ' This is tested before the totals row is appended, while the list holds only item rows.
        If ListView1.Items.Count = 0 Then MsgBox("No stock items to display!", MsgBoxStyle.Information)

        ' Each cell is named after its column header for CSV export. The totals row is added
        ' afterwards, so its cells stay unnamed.
        For i = 0 To ListView1.Items.Count - 1
            For x = 0 To ListView1.Items(i).SubItems.Count - 1
                ListView1.Items(i).SubItems(x).Name = ListView1.Columns(x).Text
            Next
        Next

        Dim lastRow As New ListViewItem
        For x = 0 To ListView1.Columns.Count - 1
            Dim value As String = ""
            Select Case ListView1.Columns(x).Text
                ' Only the Stock Code, Stock Level and Warehouse cells are filled; a hidden
                ' Warehouse column still gets its total at zero width.
                Case "Stock Code" : value = item_count & " Items"
                Case "Stock Level" : value = total_level
                Case "Warehouse" : value = total_warehouse
            End Select
            If x = 0 Then lastRow.Text = value Else lastRow.SubItems.Add(value)
        Next
        lastRow.BackColor = Color.LightGreen
        ListView1.Items.Add(lastRow)

        lab_stocklist_pleasewait.Visible = False
        Application.DoEvents()

        ' The totals row is always present, so a count of 1 means no items and the output buttons
        ' are disabled.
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
#End Region

#Region "Totals Receipt"
    ''' <summary>
    ''' Prints the totals of the last till sales run on the slip printer, laid out as the Z receipt.
    ''' </summary>
    Private Sub btn_print_receipt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_print_receipt.Click
        ' The rs232_enable setting gates the whole receipt; when it is off, no file is written and
        ' nothing prints.
        If Not ds.Tables("settings").Rows(0)("rs232_enable") Then
            MsgBox("The slip receipt printer is not enabled for this terminal!", MsgBoxStyle.Information)
            Exit Sub
        End If

        terminal_screen.WriteSysLog("<RS> Totals Receipt Print Request")

        Dim TaxLabel As String = ds.Tables("settings").Rows(0)("tax_label")
        ' The receipt goes to a fixed file under Working, which is overwritten on each print. It
        ' is closed before being read back whole and sent to the slip printer.
        Dim ReceiptFile As New IO.StreamWriter(terminal_screen.path & "\Working\totals_receipt.txt")

        ReceiptFile.WriteLine("########################################")
        ReceiptFile.WriteLine("#         Sales Totals Report          #")
        ReceiptFile.WriteLine("########################################")
        ReceiptFile.WriteLine()
        ' The header echoes the current till filter controls. If they were changed after the last
        ' run, they may not describe the totals printed below.
        ReceiptFile.WriteLine("   From: " & till_date_from.Value)
        ReceiptFile.WriteLine("     To: " & till_date_to.Value)
        ReceiptFile.WriteLine("   User: " & cb_show_users.Text)
        ReceiptFile.WriteLine("Customer: " & cb_customer.Text)
        ReceiptFile.WriteLine("Terminal: " & cb_terminal.Text)
        ReceiptFile.WriteLine("Printed: " & Now())
        ReceiptFile.WriteLine()
        ' "{0,22}{1,10}" right-aligns the label in 22 characters and the value in 10, giving
        ' 32-character lines. For example, "Transactions: " gets 8 leading spaces.
        ReceiptFile.WriteLine("{0,22}{1,10}", "Transactions: ", total_transactions)
        ReceiptFile.WriteLine()

        ReceiptFile.WriteLine("Sales")
        ReceiptFile.WriteLine("----------------------------------------")
        ' The totals on this receipt are form fields this method only reads. There is one line per
        ' rate key: a key of 20 with value 100 prints "Total Goods @ 20%: 100.00".
        For Each Row As KeyValuePair(Of Decimal, Decimal) In TotalHistoryTable
            ReceiptFile.WriteLine("{0,22}{1,10}", "Total Goods @ " & Row.Key & "%: ", String.Format("{0:f}", Row.Value))
        Next
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Goods: ", String.Format("{0:f}", total_goods))
        ReceiptFile.WriteLine()

        ReceiptFile.WriteLine(TaxLabel & " On Sales")
        ReceiptFile.WriteLine("----------------------------------------")
        ' The tax lines follow the same per-rate layout, with the label taken from the tax_label
        ' setting.
        For Each Row As KeyValuePair(Of Decimal, Decimal) In BatchVATTable
            ReceiptFile.WriteLine("{0,22}{1,10}", "Total " & TaxLabel & " @ " & Row.Key & "%: ", String.Format("{0:f}", Row.Value))
        Next
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total " & TaxLabel & ": ", String.Format("{0:f}", total_vat))
        ReceiptFile.WriteLine()

        ReceiptFile.WriteLine("Charges")
        ReceiptFile.WriteLine("----------------------------------------")
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Charges: ", String.Format("{0:f}", total_charges))
        ReceiptFile.WriteLine()

        ReceiptFile.WriteLine("Gross Sales")
        ReceiptFile.WriteLine("----------------------------------------")
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Sales: ", String.Format("{0:f}", grand_total))
        ReceiptFile.WriteLine()

        ReceiptFile.WriteLine("Payments Received")
        ReceiptFile.WriteLine("----------------------------------------")
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Cash: ", String.Format("{0:f}", total_cash))
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Cheques: ", String.Format("{0:f}", total_cheques))
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Cards: ", String.Format("{0:f}", total_cards))
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Part-Ex Goods: ", String.Format("{0:f}", total_part_ex))
        ' The custom payment line appears only when custom_pay_name_1 is not "-1", and it uses
        ' that name as its label.
        If Not ds.Tables("settings").Rows(0)("custom_pay_name_1") = "-1" Then ReceiptFile.WriteLine("{0,22}{1,10}", "Total " & ds.Tables("settings").Rows(0)("custom_pay_name_1") & ": ", String.Format("{0:f}", total_custom))
        ReceiptFile.WriteLine()

        ReceiptFile.WriteLine("Accounts")
        ReceiptFile.WriteLine("----------------------------------------")
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total On Accounts: ", String.Format("{0:f}", total_on_account))
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Off Accounts: ", String.Format("{0:f}", total_off_account))
        ReceiptFile.WriteLine()

        ReceiptFile.WriteLine("Manual Cash Movements")
        ReceiptFile.WriteLine("----------------------------------------")
        ReceiptFile.WriteLine("{0,22}{1,10}", "Pay-Ins: ", String.Format("{0:f}", total_pay_ins))
        ReceiptFile.WriteLine("{0,22}{1,10}", "Pay-Outs: ", String.Format("{0:f}", total_pay_outs))
        ReceiptFile.WriteLine()

        ReceiptFile.WriteLine("Profit")
        ReceiptFile.WriteLine("----------------------------------------")
        ReceiptFile.WriteLine("{0,22}{1,10}", "Cost exVAT: ", String.Format("{0:f}", total_cost))
        ReceiptFile.WriteLine("{0,22}{1,10}", "Profit: ", String.Format("{0:f}", total_profit))

        ' The trailing blank lines add paper below the Profit section on the slip.
        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine()
        ReceiptFile.Close()

        ' The file is read back only after Close, so all buffered lines are on disk before
        ' printing.
        terminal_screen.PrintSlipReceipt(IO.File.ReadAllText(terminal_screen.path & "\Working\totals_receipt.txt"))
    End Sub
#End Region
End Class
