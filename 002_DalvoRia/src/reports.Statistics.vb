' Builds a per-item sales statistics report for a chosen date range and shows it in ListView1. The
' click handler loads matching transactions into the shared dataset and expands each one into item
' rows through CreateItemTable and ItemData. It folds those rows into a temporary table keyed by
' stock code, adding department, supplier and barcode from the stock, departments and suppliers
' tables. Optional customer, department and supplier filters, a sort or zero-sales mode, and a row
' limit shape the result. The visible columns and their order come from a saved comma-separated
' setting, and a green total row ends the list.
Partial Public Class reports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole report in one pass: it builds the columns, runs the query, aggregates,
    ''' optionally sorts or rebuilds for zero sales, displays the rows, then enables or disables the
    ''' output buttons.
    ''' </summary>
    Private Sub btn_stats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_stats.Click
        terminal_screen.WriteSysLog("<RS> Report Run Request - Sales Stats(" & stats_from.Value & " to " & stats_to.Value & ")")
        ' The column order setting must name exactly seven columns, and an empty or differently
        ' sized value is reset to the default order. A seven-entry list with an unrecognised name
        ' still passes, and that entry simply gets no column.
        If String.IsNullOrEmpty(My.Settings.reports_order_stats) Then
            My.Settings.reports_order_stats = ("Stock Code,Barcode,Description,Department,Supplier,Qty Sold,Revenue")
        Else
            If Not Split(My.Settings.reports_order_stats, ",").Length = 7 Then
                My.Settings.reports_order_stats = ("Stock Code,Barcode,Description,Department,Supplier,Qty Sold,Revenue")
            End If
        End If
        ' Clear removes both columns and items, so the columns are rebuilt from the setting on
        ' every run, in the setting's order.
        ListView1.Clear()
        Dim columns() As String = Split(My.Settings.reports_order_stats, ",")
        For Each columnName As String In columns
            Select Case columnName
                Case "Stock Code"
                    With ListView1.Columns.Add("Stock Code")
                        .Width = 150
                    End With
                Case "Barcode"
                    With ListView1.Columns.Add("Barcode")
                        .Width = 150
                    End With
                Case "Description"
                    With ListView1.Columns.Add("Description")
                        .Width = 260
                    End With
                Case "Department"
                    With ListView1.Columns.Add("Department")
                        .Width = 180
                    End With
                Case "Supplier"
                    With ListView1.Columns.Add("Supplier")
                        .Width = 180
                    End With
                Case "Qty Sold"
                    With ListView1.Columns.Add("Qty Sold", 100, HorizontalAlignment.Right)
                    End With
                Case "Revenue"
                    With ListView1.Columns.Add("Revenue", 100, HorizontalAlignment.Right)
                    End With
            End Select
        Next
        ' DoEvents lets the placeholder paint before the slow work starts. BeginUpdate then
        ' suppresses redraws until EndUpdate near the end.
        ListView1.Items.Add("Please wait...")
        Application.DoEvents()
        ListView1.BeginUpdate()
        Dim stats_from_string As String
        ' Invariant culture keeps the slashes and 24-hour time fixed whatever the machine's
        ' regional settings, because these values are embedded between # date delimiters in the
        ' SQL text.
        stats_from_string = stats_from.Value.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
        Dim stats_to_string As String
        stats_to_string = stats_to.Value.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
        ' Index 0 of the customer box means no customer filter. Any other selection adds a
        ' positional ? parameter, which is bound on the next lines.
        If cb_stats_customer.SelectedIndex = 0 Then
            sql = ("SELECT * FROM transactions WHERE transaction_time BETWEEN #" & stats_from_string & "# AND #" & stats_to_string & "#")
        Else
            sql = ("SELECT * FROM transactions WHERE transaction_time BETWEEN #" & stats_from_string & "# AND #" & stats_to_string & "#" & " AND transaction_customer = ?")
        End If
        da_transactions = New System.Data.OleDb.OleDbDataAdapter(sql, con)
        ' OLE DB binds parameters by position, so the name given here is not matched against the
        ' SQL.
        If Not cb_stats_customer.SelectedIndex = 0 Then da_transactions.SelectCommand.Parameters.AddWithValue("@customer", cb_stats_customer.SelectedValue)
        ' Fill appends to an existing table, so earlier rows are cleared first to keep a previous
        ' run's transactions out of this one.
        If ds.Tables.Contains("transactions") Then ds.Tables("transactions").Rows.Clear()
        da_transactions.Fill(ds, "transactions")
        selected_transactions = ds.Tables("transactions").Select
        Dim ItemReport As DataTable = New DataTable
        With ItemReport
            .Columns.Add("code")
            .Columns.Add("description")
            .Columns.Add("barcode")
            .Columns.Add("department")
            .Columns.Add("supplier")
            .Columns.Add("quantity", GetType(Decimal))
            .Columns.Add("revenue", GetType(Decimal))
            .Clear()
        End With
        ' SelectedTransaction is assigned before CreateItemTable is called, and the rows then
        ' walked come from ItemData.
        For i = 0 To selected_transactions.Length - 1
            SelectedTransaction = selected_transactions(i)
            Call CreateItemTable()
            For Each row As DataRow In ItemData.Rows
                Try
                    ' Lines coded NO_SALE or ACC_PAYMENT are left out of every total.
                    If Not (row("code") = "NO_SALE" Or row("code") = "ACC_PAYMENT") Then
                        Dim item() As DataRow
                        ' Each code has at most one report row. Quantity adds quantity times
                        ' measure, and revenue adds line_total plus discount_value. For example, 3
                        ' units at measure 0.5 add 1.5, and a line_total of 9.00 with
                        ' discount_value 1.00 adds 10.00.
                        item = ItemReport.Select("code ='" & row("code") & "'")
                        If item.Length > 0 Then
                            item(0)("quantity") += (row("quantity") * row("measure"))
                            item(0)("revenue") = item(0)("revenue") + row("line_total") + row("discount_value")
                        Else
                            ' On the first sighting of a code the row is built, then added only if
                            ' it passes the department and supplier filters. An excluded code is
                            ' therefore re-tested and excluded again on each later sighting.
                            Dim newrow = ItemReport.NewRow
                            selected_item = terminal_screen.ds.Tables("stock").Select("item_id ='" & row("code") & "'")
                            newrow("code") = row("code")
                            newrow("description") = row("description")
                            newrow("quantity") = (row("quantity") * row("measure"))
                            newrow("revenue") = (row("line_total") + row("discount_value"))
                            ' Stock details are filled only when exactly one stock row has this
                            ' item_id. A department or supplier id of -1 is shown as None.
                            If selected_item.Length = 1 Then
                                If Not selected_item(0)("item_department") = -1 Then
                                    newrow("department") = ds.Tables("departments").Select("department_id =" & selected_item(0)("item_department"))(0)("department_name")
                                Else
                                    newrow("department") = "None"
                                End If
                                If Not selected_item(0)("item_supplier") = -1 Then
                                    newrow("supplier") = ds.Tables("suppliers").Select("supplier_id =" & selected_item(0)("item_supplier"))(0)("supplier_name")
                                Else
                                    newrow("supplier") = "None"
                                End If
                                newrow("barcode") = selected_item(0)("item_barcode")
                                ' A department ID of -1 means no department filter. Supplier index
                                ' 0 means no supplier filter; otherwise the selected value must
                                ' equal the item's supplier.
                                Dim Department As New Department
                                Department = cb_department.SelectedItem
                                If Department.ID = -1 Then
                                    If cb_supplier_stats.SelectedIndex = 0 Or cb_supplier_stats.SelectedValue = (selected_item(0)("item_supplier")) Then ItemReport.Rows.Add(newrow)
                                Else
                                    If selected_item(0)("item_department") = Department.ID Then
                                        If cb_supplier_stats.SelectedIndex = 0 Or cb_supplier_stats.SelectedValue = (selected_item(0)("item_supplier")) Then ItemReport.Rows.Add(newrow)
                                    End If
                                End If
                            Else
                                ' Items without a single stock match can't be tested against the
                                ' filters, so they appear only when both filters are off.
                                newrow("department") = "No Stock Record!"
                                newrow("supplier") = "No Stock Record!"
                                newrow("barcode") = "No Stock Record!"
                                If CType(cb_department.SelectedItem, Department).ID = -1 And cb_supplier_stats.SelectedIndex = 0 Then ItemReport.Rows.Add(newrow)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' Exit For abandons only the remaining lines of this transaction, and the
                    ' outer loop goes on with the next transaction.
                    MsgBox("An error occurred whilst reading data for stock item " & row("code") & "!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                    Exit For
                End Try
            Next
        Next
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'SORT IF REQUESTED
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If cb_report_type.Text = "Sort top selling" Then
            ' Sorting sets the DefaultView, which the display loop reads through. The rows are
            ' shown in this order while ItemReport.Rows itself stays unsorted.
            ItemReport.DefaultView.Sort = "quantity DESC"
        End If
        If cb_report_type.Text = "Sort worst selling" Then
            ItemReport.DefaultView.Sort = "quantity ASC"
        End If
        If cb_report_type.Text = "Stock with zero sales" Then
            ' The collection is keyed by item_id, so removing every sold code leaves the stock
            ' items with no sales in the period. Those items then replace the report rows with
            ' zero quantity and revenue, under the same department and supplier filters. Codes not
            ' in stock are skipped by the Contains check, since Remove throws on a missing key.
            Dim StockItemCollection As New Collection
            For i = 0 To terminal_screen.ds.Tables("stock").Rows.Count - 1
                StockItemCollection.Add(terminal_screen.ds.Tables("stock").Rows(i)("item_id"), terminal_screen.ds.Tables("stock").Rows(i)("item_id"))
            Next
            For i = 0 To ItemReport.Rows.Count - 1
                If StockItemCollection.Contains(ItemReport.Rows(i)("code")) Then StockItemCollection.Remove(ItemReport.Rows(i)("code"))
            Next
            ItemReport.Rows.Clear()
            ' Collection indexes start at 1.
            For i = 1 To StockItemCollection.Count
                selected_item = terminal_screen.ds.Tables("stock").Select("item_id ='" & StockItemCollection.Item(i) & "'")
                Dim newrow = ItemReport.NewRow
                newrow("code") = StockItemCollection.Item(i)
                newrow("description") = selected_item(0)("item_description")
                newrow("quantity") = 0
                newrow("revenue") = 0
                If Not selected_item(0)("item_department") = -1 Then
                    newrow("department") = ds.Tables("departments").Select("department_id =" & selected_item(0)("item_department"))(0)("department_name")
                Else
                    newrow("department") = "None"
                End If
                If Not selected_item(0)("item_supplier") = -1 Then
                    newrow("supplier") = ds.Tables("suppliers").Select("supplier_id =" & selected_item(0)("item_supplier"))(0)("supplier_name")
                Else
                    newrow("supplier") = "None"
                End If
                newrow("barcode") = selected_item(0)("item_barcode")
                Dim Department As New Department
                Department = cb_department.SelectedItem
                If Department.ID = -1 Then
                    If cb_supplier_stats.SelectedIndex = 0 Or cb_supplier_stats.SelectedValue = (selected_item(0)("item_supplier")) Then ItemReport.Rows.Add(newrow)
                Else
                    If selected_item(0)("item_department") = Department.ID Then
                        If cb_supplier_stats.SelectedIndex = 0 Or cb_supplier_stats.SelectedValue = (selected_item(0)("item_supplier")) Then ItemReport.Rows.Add(newrow)
                    End If
                End If
            Next
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'RETRIEVE TOTALS
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim items As DataView
        items = ItemReport.DefaultView
        Dim total As Decimal = 0
        ListView1.Items.Clear()
        For i = 0 To ItemReport.Rows.Count - 1
            ' A numeric item count caps the rows shown; for example, 10 shows view rows 0 to 9.
            ' Any other text shows all rows.
            If IsNumeric(cb_item_count.Text) Then
                If i = cb_item_count.Text Then Exit For
            End If
            Dim lvi As New ListViewItem
            Dim value As String = Nothing
            For x = 0 To ListView1.Columns.Count - 1
                ' Each cell is picked by header text, so cells follow the column order chosen by
                ' the setting.
                Select Case ListView1.Columns(x).Text
                    Case "Stock Code"
                        value = items(i)("code")
                    Case "Barcode"
                        value = items(i)("barcode")
                    Case "Description"
                        value = items(i)("description")
                    Case "Department"
                        value = items(i)("department")
                    Case "Supplier"
                        value = items(i)("supplier")
                    Case "Qty Sold"
                        value = items(i)("quantity")
                    Case "Revenue"
                        ' The total is summed only when a Revenue column exists. Without one,
                        ' total stays 0 and the total row is blank.
                        value = String.Format("{0:f}", items(i)("revenue"))
                        total += items(i)("revenue")
                End Select
                If x = 0 Then
                    lvi.Text = value
                Else
                    lvi.SubItems.Add(value)
                End If
            Next
            ListView1.Items.Add(lvi)
        Next
        ' The total row has not been added yet, so an empty list here means there are no report
        ' rows.
        If ListView1.Items.Count = 0 Then MsgBox("No sales data for this period!", MsgBoxStyle.Information)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''ADD NAME TO EACH COLUMN TO ENABLE CSV EXPORT!
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        For i = 0 To ListView1.Items.Count - 1
            For x = 0 To ListView1.Items(i).SubItems.Count - 1
                ' Sub-item positions match column positions, so index x takes the header of the
                ' same column.
                ListView1.Items(i).SubItems(x).Name = ListView1.Columns(x).Text
            Next
        Next
        ' The total row is blank except under Revenue, where the sum is shown in currency format.
        Dim lvi2 As New ListViewItem
        For x = 0 To ListView1.Columns.Count - 1
            Dim value As String = Nothing
            Select Case ListView1.Columns(x).Text
                Case "Revenue"
                    value = String.Format("{0:c}", total)
            End Select
            If x = 0 Then
                lvi2.Text = value
            Else
                lvi2.SubItems.Add(value)
            End If
        Next
        lvi2.BackColor = Color.LightGreen
        ListView1.Items.Add(lvi2)
        ListView1.EndUpdate()
        ' The total row is always present, so more than one item means at least one report row
        ' exists to preview, print or export.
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
End Class
