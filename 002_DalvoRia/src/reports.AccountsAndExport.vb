' Builds the account-balances report and handles the reports form's shared plumbing: saving column
' order and options per tab, redrawing after a column drag, keeping hidden columns at zero width,
' and totalling transaction lines by VAT rate. Column orders live in My.Settings as
' comma-separated header texts. The account builder here reads its setting to create columns, and
' save_report_settings writes each tab's setting back from the ListView's DisplayIndex values. A
' ColumnReordered event arms timer_redraw, whose tick saves settings and then re-runs the current
' tab's report button, so the rebuilt list follows the new order. CalculateVATGroups sets
' SelectedTransaction before each CreateItemTable call, which parses that transaction's item
' string into ItemData.
Imports System.Data.OleDb

Partial Public Class reports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds ListView1 as one row per customer account, showing the balance from that account's
    ''' last matching accounts row, followed by a green total row; the columns follow
    ''' reports_order_accounts.
    ''' </summary>
    Private Sub btn_account_balance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_account_balance.Click
        Dim customer_balances As Dictionary(Of Integer, Single)
        Dim total_balance As Single
        Dim columns As String()
        Dim total_item As ListViewItem
        Dim item As String
        Dim customerRow As DataRow()
        terminal_screen.WriteSysLog("<RS> Report Run Request - Account Balances")
        sql = "SELECT * FROM accounts ORDER BY transaction_id"
        da_accounts = New OleDbDataAdapter(sql, con)
        'update accounts
        If ds.Tables.Contains("accounts") Then
            ' Existing rows are cleared before Fill so re-running the report does not append
            ' duplicates to the cached accounts table.
            ds.Tables("accounts").Rows.Clear()
        End If
        da_accounts.Fill(ds, "accounts")
        ' A saved order must have exactly three entries; any other count, or an empty setting, is
        ' replaced by the default order.
        If Not String.IsNullOrEmpty(My.Settings.reports_order_accounts) Then
            'bug 78 workaround
            If Split(My.Settings.reports_order_accounts, ",").Length <> 3 Then My.Settings.reports_order_accounts = "Customer ID,Customer Name,Balance"
            'bug 78 workaroundEnd
        Else
            My.Settings.reports_order_accounts = "Customer ID,Customer Name,Balance"
        End If
        ListView1.Clear()
        ' Headers are added in the saved order; a name that matches no case is dropped, so the
        ' ListView can end up with fewer columns.
        columns = Split(My.Settings.reports_order_accounts, ",")
        'this looping rather than a select all "customer_balance >0" so non display columns can be specified rather than all columns always being shown
        For Each column In columns
            item = CStr(column)
            Select Case item
                Case "Customer ID"
                    ListView1.Columns.Add("Customer ID").Width = 100
                Case "Customer Name"
                    ListView1.Columns.Add("Customer Name").Width = 250
                Case "Balance"
                    ListView1.Columns.Add("Balance").Width = 100
            End Select
        Next
        ' Keyed by account number so each customer is listed once, even though accounts holds many
        ' rows per customer.
        customer_balances = New Dictionary(Of Integer, Single)
        For i = 0 To ds.Tables("accounts").Rows.Count - 1
            If Not customer_balances.ContainsKey(CInt(ds.Tables("accounts").Rows(i).Item("customer_acc_number"))) Then
                ' The balance comes from the last row Select returns for this account; if Select
                ' returns balances 10.00 then 25.50 for account 7, then 25.50 is kept.
                customerRow = ds.Tables("accounts").Select("customer_acc_number =" & ds.Tables("accounts").Rows(i).Item("customer_acc_number"))
                If customerRow.Length = 0 Then
                    customer_balances.Add(0, CSng(ds.Tables("accounts").Rows(i).Item("customer_acc_number")))
                Else
                    customer_balances.Add(CInt(ds.Tables("accounts").Rows(i).Item("customer_acc_number")), _
                                  CSng(customerRow(customerRow.Length - 1).Item("customer_balance")))
                End If
            End If
        Next
        total_balance = 0
        For Each customer In customer_balances
            total_item = New ListViewItem
            item = Nothing
            ' Cells are filled in current column order; the first becomes the item's Text and the
            ' rest become sub-items, matching ListView's layout.
            For i = 0 To ListView1.Columns.Count - 1
                Select Case ListView1.Columns(i).Text
                    Case "Customer ID"
                        item = customer.Key
                    Case "Customer Name"
                        ' The name comes from the customers table, which must already be loaded in
                        ' ds with a row for every account number; a business customer shows its
                        ' business name, others show first name and surname.
                        Dim customer_data As DataRow() = ds.Tables("customers").Select("customer_acc_number =" & customer.Key)
                        If customer_data(0).Item("customer_business") = True Then
                            item = CStr(customer_data(0).Item("customer_business_name"))
                        Else
                            item = CStr(customer_data(0).Item("customer_first_name") & " " & customer_data(0).Item("customer_surname"))
                        End If
                    Case "Balance"
                        ' "{0:f}" gives fixed-point with two decimals, e.g. 25.5 prints as 25.50.
                        item = String.Format("{0:f}", customer.Value)
                End Select
                If i = 0 Then
                    total_item.Text = item
                Else
                    total_item.SubItems.Add(item)
                End If
            Next
            total_balance = total_balance + customer.Value
            ListView1.Items.Add(total_item)
        Next

        ' Each cell is named after its column header so other code can read cells by name; this
        ' runs before the total row is added, so only customer rows get names.
        For i = 0 To ListView1.Items.Count - 1
            For x = 0 To ListView1.Items.Item(i).SubItems.Count - 1
                ListView1.Items.Item(i).SubItems.Item(x).Name = ListView1.Columns(x).Text
            Next
        Next

        ' The total row only shows the summed balance, in currency format; if Balance is not among
        ' the columns, the row is blank.
        total_item = New ListViewItem
        total_item.BackColor = Color.LightGreen
        item = Nothing
        For i = 0 To ListView1.Columns.Count - 1
            Select Case ListView1.Columns(i).Text
                Case "Customer ID"
                    item = ""
                Case "Customer Name"
                    item = ""
                Case "Balance"
                    item = String.Format("{0:c}", total_balance)
            End Select
            If i = 0 Then
                total_item.Text = item
            Else
                total_item.SubItems.Add(item)
            End If
        Next
        ListView1.Items.Add(total_item)
        ' The total row is always present, so more than one item means at least one customer row
        ' exists before preview, print and export are allowed.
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

    Private Sub btn_export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_export.Click
        ' Opens the export form modally.
        export.ShowDialog()
    End Sub

    ''' <summary>
    ''' Persists the current tab's column order and option checkboxes to My.Settings, taking order
    ''' from each header's DisplayIndex rather than its position in the Columns collection.
    ''' </summary>
    Private Sub save_report_settings()
        Select Case TabControl1.SelectedIndex
            Case 0  'sales report
                'bug 101 fix
                Dim selected_columns As New SortedDictionary(Of Integer, String)  'column headers indexed by display order
                Dim p_orders As String = ""
                For Each col As ColumnHeader In ListView1.Columns
                    If Not col.Text.Contains("%") And col.Text <> "Cash" And col.Text <> "Cheques" And col.Text <> "Cards" And col.Text <> "Part-Ex" And col.Text <> "On Acc" And col.Text <> "Off Acc" And Not col.Text = ds.Tables("settings").Rows(0).Item("custom_pay_name_1") Then
                        selected_columns.Add(col.DisplayIndex, col.Text)
                    End If
                Next
                For Each i As KeyValuePair(Of Integer, String) In selected_columns
                    Dim item As String = i.Value
                    ' Custom field headers are saved as the tokens custom1 to custom3 rather than
                    ' their current display names, so the saved order does not depend on the names
                    ' held in settings.
                    If item = ds.Tables("settings").Rows(0).Item("custom_field_name_1") Then
                        p_orders += "custom1,"
                    ElseIf item = ds.Tables("settings").Rows(0).Item("custom_field_name_2") Then
                        p_orders += "custom2,"
                    ElseIf item = ds.Tables("settings").Rows(0).Item("custom_field_name_3") Then
                        p_orders += "custom3,"
                    Else
                        p_orders += i.Value + ","
                    End If
                Next
                ' Every entry ends with a comma, so the trailing one is trimmed; e.g. Date and
                ' custom1 give "Date,custom1".
                My.Settings.reports_order_sales = p_orders.Trim(CChar(","))
                'bug 101 fix end

                'this looping rather than a select all "customer_balance >0" so non display columns can be specified rather than all columns always being shown
                My.Settings.reports_sales_pay_detail = check_payment_totals.Checked
                My.Settings.reports_sales_show_customer = check_customer_name.Checked
                My.Settings.reports_sales_show_username = check_user_name.Checked
                My.Settings.reports_sales_show_nosale = check_nosale.Checked
                My.Settings.reports_sales_vat_detail = check_vat_breakdown.Checked
                My.Settings.reports_sales_show_custom_1 = check_custom_1.Checked
                My.Settings.reports_sales_show_custom_2 = check_custom_2.Checked
                My.Settings.reports_sales_show_custom_3 = check_custom_3.Checked
            Case 1  'reorder levels
                ' The array slot equals DisplayIndex, so Join lists the columns left to right as
                ' shown; e.g. the column at Columns(0) dragged to display position 2 lands third
                ' in the string.
                Dim p_orders(ListView1.Columns.Count - 1) As String
                For i = 0 To ListView1.Columns.Count - 1
                    p_orders(ListView1.Columns(i).DisplayIndex) = ListView1.Columns(i).Text
                Next
                My.Settings.reports_order_reorder = Join(p_orders, ",")
                'this looping rather than a select all "product_reorder <> 0" so non display columns can be specified rather than all columns always being shown
                My.Settings.reports_local_code = check_our_code.Checked
                My.Settings.reports_supplier_code = check_supplier_code.Checked
                My.Settings.reports_required_only = check_reorder_only.Checked
            Case 2  'statistics
                Dim p_orders(ListView1.Columns.Count - 1) As String
                For i = 0 To ListView1.Columns.Count - 1
                    p_orders(ListView1.Columns(i).DisplayIndex) = ListView1.Columns(i).Text
                Next
                My.Settings.reports_order_stats = Join(p_orders, ",")
                'this looping rather than a select all "product_stats <> 0" so non display columns can be specified rather than all columns always being shown
            Case 3  'stock list
                Dim p_orders(ListView1.Columns.Count - 1) As String
                For i = 0 To ListView1.Columns.Count - 1
                    p_orders(ListView1.Columns(i).DisplayIndex) = ListView1.Columns(i).Text
                Next
                My.Settings.reports_order_stock = Join(p_orders, ",")
                'this looping rather than a select all "product_stock <> 0" so non display columns can be specified rather than all columns always being shown
                My.Settings.reports_stock_show_warehouse = check_show_warehouse.Checked
            Case 4  'account balances
                Dim p_orders(ListView1.Columns.Count - 1) As String
                For i = 0 To ListView1.Columns.Count - 1
                    p_orders(ListView1.Columns(i).DisplayIndex) = ListView1.Columns(i).Text
                Next
                My.Settings.reports_order_accounts = Join(p_orders, ",")
                'this looping rather than a select all "customer_balance >0" so non display columns can be specified rather than all columns always being shown
        End Select
        ' Saved once for whichever tab is active; an index outside 0 to 4 changes nothing but
        ' still saves.
        My.Settings.Save()
    End Sub

    Private Sub ListView1_ColumnReordered(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnReorderedEventArgs) Handles ListView1.ColumnReordered
        ' The save is deferred to the timer tick so DisplayIndex values are read after the
        ' ListView has applied the drag, not inside the reorder event.
        timer_redraw.Enabled = True
    End Sub

    Private Sub timer_redraw_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_redraw.Tick
        ' Disabled first so that one drag gives one save and one rebuild.
        timer_redraw.Enabled = False
        save_report_settings()
        Select Case TabControl1.SelectedIndex
            Case 0  'sales report
                ' Each report is rebuilt through its own button, so the columns are recreated from
                ' the order just saved.
                btn_till.PerformClick()
            Case 1  'reorder levels
                btn_reorder.PerformClick()
            Case 2  'statistics
                btn_stats.PerformClick()
            Case 3  'stock list
                btn_stock_list.PerformClick()
            Case 4  'account balances
                btn_account_balance.PerformClick()
        End Select
    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' A double-click acts as a shortcut to the detail button.
        btn_show_detail.PerformClick()
    End Sub

    ''' <summary>
    ''' Fills ItemData from SelectedTransaction's transaction_items: entries are split on commas and
    ''' fields within each entry on pipes, and the field count picks the layout.
    ''' </summary>
    Private Sub CreateItemTable()
        Dim item_data As String()
        Dim product_code As String
        Dim product_row As String()
        Dim new_line As DataRow
        Dim new_line_v1 As DataRow
        Dim new_line_v2 As DataRow

        ' Rows are cleared on each call, but the schema is created only once, since ItemData is
        ' reused for every transaction.
        ItemData.Rows.Clear()
        If ItemData.Columns.Count = 0 Then
            ItemData.Columns.Add("code")
            ItemData.Columns.Add("description")
            ItemData.Columns.Add("unit_price").DataType = System.Type.GetType("System.Decimal")
            ItemData.Columns.Add("line_total").DataType = System.Type.GetType("System.Decimal")
            ItemData.Columns.Add("vat_rate").DataType = System.Type.GetType("System.Decimal")
            ItemData.Columns.Add("quantity").DataType = System.Type.GetType("System.Decimal")
            ItemData.Columns.Add("measure")
            ItemData.Columns.Add("discount_text")
            ItemData.Columns.Add("discount_value").DataType = System.Type.GetType("System.Decimal")
            ItemData.Columns.Add("line_note")
        End If
        item_data = Split(CStr(SelectedTransaction.Item("transaction_items")), ",")
        For Each product_code In item_data
            product_row = Split(product_code, "|")
            ' 10 fields: code, description, discount text, quantity, unit price, line total, VAT
            ' rate, measure, discount value and note; text is converted where the target column is
            ' Decimal.
            If product_row.Length = 10 Then
                new_line = ItemData.NewRow
                new_line.Item("code") = product_row(0)
                new_line.Item("description") = product_row(1)
                new_line.Item("discount_text") = product_row(2)
                new_line.Item("quantity") = product_row(3)
                new_line.Item("unit_price") = product_row(4)
                new_line.Item("line_total") = product_row(5)
                new_line.Item("vat_rate") = product_row(6)
                new_line.Item("measure") = product_row(7)
                new_line.Item("discount_value") = product_row(8)
                new_line.Item("line_note") = product_row(9)
                ItemData.Rows.Add(new_line)
            ElseIf product_row.Length = 9 Then
                new_line_v1 = ItemData.NewRow
                new_line_v1.Item("code") = product_row(0)
                new_line_v1.Item("description") = product_row(1)
                new_line_v1.Item("discount_text") = product_row(2)
                new_line_v1.Item("quantity") = product_row(3)
                new_line_v1.Item("unit_price") = product_row(4)
                new_line_v1.Item("line_total") = product_row(5)
                new_line_v1.Item("vat_rate") = product_row(6)
                new_line_v1.Item("measure") = product_row(7)
                new_line_v1.Item("discount_value") = product_row(8)
                ItemData.Rows.Add(new_line_v1)
            ElseIf product_row.Length = 7 Then
                new_line_v2 = ItemData.NewRow
                new_line_v2.Item("code") = product_row(0)
                new_line_v2.Item("description") = product_row(1)
                new_line_v2.Item("quantity") = product_row(2)
                new_line_v2.Item("unit_price") = product_row(3)
                new_line_v2.Item("line_total") = product_row(4)
                new_line_v2.Item("vat_rate") = product_row(5)
                new_line_v2.Item("measure") = product_row(6)
                new_line_v2.Item("discount_value") = 0
                ItemData.Rows.Add(new_line_v2)
            Else
                ' Any other count, including an empty entry from a trailing comma, stops parsing;
                ' rows already added stay in ItemData.
                MsgBox("Product details are invalid for transaction " & SelectedTransaction.Item("transaction_id") & ".", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Totals the line values of the given transactions per VAT rate into TotalHistoryTable, then
    ''' derives the VAT amount for each non-zero rate into BatchVATTable.
    ''' </summary>
    Private Sub CalculateVATGroups(ByVal VATTransactions As DataRow())
        TotalHistoryTable.Clear()
        BatchVATTable.Clear()
        For Each VATHistory As DataRow In VATTransactions
            Dim total As Decimal
            ' CreateItemTable reads SelectedTransaction, so it must be set before each call; it is
            ' left pointing at the last transaction.
            SelectedTransaction = VATHistory
            CreateItemTable()
            vat_table.Clear()
            For Each transactionLine As DataRow In ItemData.Rows
                ' vat_table holds one transaction's sums; each line adds its line_total plus
                ' discount_value under its rate.
                If vat_table.ContainsKey(transactionLine.Item("vat_rate")) Then
                    vat_table(transactionLine.Item("vat_rate")) += _
                        transactionLine.Item("line_total") + _
                        transactionLine.Item("discount_value")
                Else
                    vat_table.Add(transactionLine.Item("vat_rate"), _
                        transactionLine.Item("line_total") + _
                        transactionLine.Item("discount_value"))
                End If
            Next
            For Each vatLine As KeyValuePair(Of Decimal, Decimal) In vat_table
                ' The transaction-level discount percentage is applied per rate and rounded to two
                ' decimals; e.g. 50.00 with transaction_discount 10 gives 45.00.
                total = CDec(CStr(String.Format("{0:f}", vatLine.Value * (1 - (VATHistory.Item("transaction_discount") / 100)))))
                If TotalHistoryTable.ContainsKey(vatLine.Key) Then
                    TotalHistoryTable(vatLine.Key) = TotalHistoryTable(vatLine.Key) + total
                Else
                    ' A new rate is recorded only when its total is non-zero, but once a rate is
                    ' present, later totals are added whether zero or not.
                    If total <> 0 Then
                        TotalHistoryTable.Add(vatLine.Key, total)
                    End If
                End If
            Next
        Next

        For Each entry As KeyValuePair(Of Decimal, Decimal) In TotalHistoryTable
            ' Zero-rate entries get no VAT line.
            If entry.Key <> 0 Then
                If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then  'calculate vat amount
                    ' In VAT-inclusive mode, VAT is the part above the net value; e.g. 120.00 at
                    ' rate 20 gives 120 - 100 = 20.00. The *100/100 leaves the value unchanged
                    ' before two-decimal formatting.
                    BatchVATTable.Add(entry.Key, CDec(CStr(String.Format("{0:f}", ((CDbl(entry.Value) - (CDbl(entry.Value) / (1 + (CDbl(entry.Key) * 0.01)))) * 100) / 100))))
                Else
                    ' In VAT-exclusive mode, VAT is added on top; e.g. 100.00 at rate 20 gives
                    ' 120.00 - 100.00 = 20.00.
                    BatchVATTable.Add(entry.Key, CDec(CStr(String.Format("{0:f}", ((entry.Value * (1 + (entry.Key / 100))) - entry.Value) * 100 / 100))))
                End If
            End If
        Next
    End Sub

    Private Sub ListView1_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles ListView1.ColumnWidthChanging
        ' For a hidden column, &H4 is the Win32 left-button-up flag, ending the user's drag of
        ' that column's edge.
        If HiddenColumns.Contains(ListView1.Columns(e.ColumnIndex).Text) Then
            mouse_event(&H4, 0, 0, 0, 1)
        End If
    End Sub

    Private Sub ListView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles ListView1.ColumnWidthChanged
        ' A False flag means this event came from the width reset below; it is skipped and the
        ' flag is restored.
        If ColumnHideEventEnable = False Then
            ColumnHideEventEnable = True
        Else
            If HiddenColumns.Contains(ListView1.Columns(e.ColumnIndex).Text) Then
                ColumnHideEventEnable = False
                ' Setting Width raises ColumnWidthChanged again inside this handler; clearing the
                ' flag first stops that nested call from resetting the width again.
                ListView1.Columns(e.ColumnIndex).Width = 0
                ColumnHideEventEnable = True
            End If
        End If
    End Sub

    Private Sub btn_email_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_po.Click
        ' Passes POTable and the supplier chosen in cb_suppliers to a new purchase_orders form,
        ' shown modally.
        Dim po As New purchase_orders
        po.ReorderPOTable = POTable
        po.ReorderSupplier = cb_suppliers.SelectedValue
        po.ShowDialog()

    End Sub

    Private Sub check_round_bulk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles check_round_bulk.CheckedChanged
        ' check_limit_full_inv can only be changed while check_round_bulk is ticked.
        If check_round_bulk.Checked Then
            check_limit_full_inv.Enabled = True
        Else
            check_limit_full_inv.Enabled = False
        End If
    End Sub
End Class
