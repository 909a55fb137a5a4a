' Builds the till sales report when the till button is clicked. It reads the transactions within
' the chosen time range, optionally narrowed by user, customer and terminal. It lays out ListView
' columns from a saved comma-separated order and fills in charge and VAT values missing from the
' fetched rows. It then adds one row per transaction and a green totals row, and may demand an
' override code before the report stands. Form-level running totals (sales, payment methods,
' pay-ins and pay-outs) are zeroed at the start and built up across the passes, ending with
' account payments and cash movements.
Imports System.Drawing.Printing
Imports System.Math
Imports System.io
Imports System.Data.OleDb

Partial Public Class reports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One long handler run in a fixed order: query, column layout, value back-fill, rows with
    ''' totals, the optional Z check, then account and float sums. Later steps read the columns and
    ''' the row values written by earlier ones.
    ''' </summary>
    Private Sub btn_till_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_till.Click

        ' The button stays disabled while the report runs. Each Exit Sub in this handler, and its
        ' normal end, turns it back on.
        btn_till.Enabled = False
        ListView1.Clear()

        ' These totals are form-level and only ever grow with += below, so they must start at zero
        ' or a second run would add onto the previous run's figures.
        total_vat = 0
        total_nonvat = 0
        grand_total = 0
        total_cost = 0
        total_profit = 0

        total_goods = 0
        total_charges = 0
        total_vat_goods = 0

        total_cash = 0
        total_cheques = 0
        total_cards = 0
        total_on_account = 0
        total_part_ex = 0
        total_off_account = 0
        total_custom = 0

        total_pay_ins = 0
        total_pay_outs = 0

        ' The column builder records every zero-width column name here on each run, so the list is
        ' emptied first to avoid carrying names over from an earlier layout.
        HiddenColumns.Clear()

        Cursor.Current = Cursors.WaitCursor

        terminal_screen.WriteSysLog("<RS> Report Run Request - Till Sales (" & till_date_from.Value & " to " & till_date_to.Value & ")")

        ' Both bounds are formatted with the invariant culture as yyyy/MM/dd, so the #...# date
        ' literals in the SQL don't change day/month order with the machine's regional settings.
        Dim start_time As String = till_date_from.Value.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
        Dim finish_time As String = till_date_to.Value.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)

        ' BETWEEN includes both ends, so transactions stamped exactly at the start or finish time
        ' are included.
        Dim trans_sql As String = "SELECT * FROM transactions WHERE transaction_time BETWEEN #" & start_time & "# AND #" & finish_time & "#"
        Dim trans_cmd As New OleDbCommand()

        ' Index 0 in each filter combo means no filter. OleDb parameters are positional, so the
        ' AddWithValue calls must stay in the same order as the ? markers they match: user, then
        ' customer, then terminal.
        If cb_show_users.SelectedIndex <> 0 Then
            trans_sql &= " AND transaction_user = ?"
            trans_cmd.Parameters.AddWithValue("transaction_user", cb_show_users.Text)
        End If

        If cb_customer.SelectedIndex <> 0 Then
            trans_sql &= " AND transaction_customer = ?"
            trans_cmd.Parameters.AddWithValue("transaction_customer", cb_customer.SelectedValue)
        End If

        If cb_terminal.SelectedIndex <> 0 Then
            trans_sql &= " AND transaction_station = ?"
            ' Val keeps only the leading number of the terminal text, so "12" compares as 12
            ' against transaction_station.
            trans_cmd.Parameters.AddWithValue("transaction_station", Val(cb_terminal.Text))
        End If

        ' Ordering by transaction_id fixes the order of the report rows and of
        ' selected_transactions, which the Z check below also walks.
        trans_cmd.CommandText = trans_sql & " ORDER BY transaction_id"
        trans_cmd.Connection = con
        da_transactions = New OleDbDataAdapter(trans_cmd)
        ' Fill appends into an existing table, so old rows are cleared first; without this a rerun
        ' would list every transaction twice.
        If ds.Tables.Contains("transactions") Then
            ds.Tables("transactions").Rows.Clear()
        End If
        ' Only database errors from this first query are caught. The cursor, a message and the
        ' button are restored before leaving, and no columns have been built yet.
        Try
            da_transactions.Fill(ds, "transactions")
        Catch ex As OleDbException
            Cursor.Current = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            btn_till.Enabled = True
            Exit Sub
        End Try

        ' Select() with no filter returns every fetched row. These are the live DataRows of ds, so
        ' values written into them below stay in the transactions table.
        selected_transactions = ds.Tables("transactions").Select()

        ' // Compute VAT Groupings
        CalculateVATGroups(selected_transactions)

        ' Build up Total for the overall VAT column
        For Each VATGroup As KeyValuePair(Of Decimal, Decimal) In BatchVATTable
            ' The Total VAT figure in the totals row is this sum over BatchVATTable, read after
            ' CalculateVATGroups has run, not a sum of the per-row transaction_vat_value.
            total_vat = total_vat + VATGroup.Value
        Next

        'List -- Column Config
        If String.IsNullOrEmpty(My.Settings.reports_order_sales) = False Then
            ' The saved order must name exactly 17 columns (UBound 16). A saved list of 16 names
            ' gives UBound 15 and is replaced by the default order.
            If UBound(Split(My.Settings.reports_order_sales, ",")) <> 16 Then My.Settings.reports_order_sales = "Transaction Time,ID,Terminal,VAT Goods,exVAT Goods,Total Goods,Total VAT,Charges,Sale Total,Cost exVAT,Profit,Pay Method,Customer Name,User Name,custom1,custom2,custom3"
        Else
            My.Settings.reports_order_sales = "Transaction Time,ID,Terminal,VAT Goods,exVAT Goods,Total Goods,Total VAT,Charges,Sale Total,Cost exVAT,Profit,Pay Method,Customer Name,User Name,custom1,custom2,custom3"
        End If

        Dim temp_sorted(), split_sorted As String

        ' UBound of a Split on a name equals how many times that name occurs. Once gives 1 and is
        ' kept; twice gives 2, and the whole order is reset to the default.
        If UBound(Split(My.Settings.reports_order_sales, "custom1")) > 1 Or UBound(Split(My.Settings.reports_order_sales, "custom2")) > 1 Or UBound(Split(My.Settings.reports_order_sales, "custom3")) > 1 Then My.Settings.reports_order_sales = "Transaction Time,ID,Terminal,VAT Goods,exVAT Goods,Total Goods,Total VAT,Charges,Sale Total,Cost exVAT,Profit,Pay Method,Customer Name,User Name,custom1,custom2,custom3"

        temp_sorted = Split(My.Settings.reports_order_sales, ",")

        ' Each name in the order adds one or more columns, and unknown names add none. Hidden
        ' columns are still added at width 0 and listed in HiddenColumns, so column positions stay
        ' matched to the subitems built per row.
        For Each split_sorted In temp_sorted

            Select Case split_sorted
                Case "ID" : ListView1.Columns.Add("ID").Width = 60
                Case "Transaction Time" : ListView1.Columns.Add("Transaction Time").Width = 140
                ' The Terminal column is given width only when terminal_mode is 1 or 2. Otherwise
                ' it is added at width 0 and marked hidden.
                Case "Terminal" : If ds.Tables("settings").Rows(0).Item("terminal_mode") = 1 Or ds.Tables("settings").Rows(0).Item("terminal_mode") = 2 Then ListView1.Columns.Add("Terminal").Width = 68 Else ListView1.Columns.Add("Terminal").Width = 0 : HiddenColumns.Add("Terminal")
                ' With the VAT breakdown on, one "Goods n%" column is added per TotalHistoryTable
                ' key. Each column's Tag holds the rate, later used to look up both the row value
                ' and the total. The single VAT Goods column is kept but hidden.
                Case "VAT Goods" : If check_vat_breakdown.Checked Then
                        For Each vatgroup As KeyValuePair(Of Decimal, Decimal) In TotalHistoryTable
                            Dim newheader As ColumnHeader = New ColumnHeader()
                            newheader.Text = "Goods " & vatgroup.Key & "%"
                            newheader.Width = 95
                            newheader.Tag = vatgroup.Key
                            ListView1.Columns.Add(newheader)
                        Next
                        ListView1.Columns.Add("VAT Goods").Width = 0 : HiddenColumns.Add("VAT Goods")
                    Else
                        ListView1.Columns.Add("VAT Goods").Width = 85
                    End If
                Case "exVAT Goods" : If check_vat_breakdown.Checked Then
                        ListView1.Columns.Add("exVAT Goods").Width = 0 : HiddenColumns.Add("exVAT Goods")
                    Else
                        ListView1.Columns.Add("exVAT Goods").Width = 100
                    End If
                ' VAT-rate columns follow the same pattern, but rate 0 gets no "VAT 0%" column.
                ' The combined Total VAT column is added in both branches at the same width.
                Case "Total VAT" : If check_vat_breakdown.Checked Then
                        For Each vatgroup As KeyValuePair(Of Decimal, Decimal) In TotalHistoryTable
                            If vatgroup.Key <> 0 Then
                                Dim newheader As ColumnHeader = New ColumnHeader()
                                newheader.Text = "VAT " & vatgroup.Key & "%"
                                newheader.Width = 85
                                newheader.Tag = vatgroup.Key
                                ListView1.Columns.Add(newheader)
                            End If
                        Next
                        ListView1.Columns.Add("Total VAT").Width = 85
                    Else
                        ListView1.Columns.Add("Total VAT").Width = 85
                    End If
                Case "Total Goods" : ListView1.Columns.Add("Total Goods").Width = 85
                Case "Charges" : ListView1.Columns.Add("Charges").Width = 75
                Case "Sale Total" : ListView1.Columns.Add("Sale Total").Width = 85
                Case "Cost exVAT" : ListView1.Columns.Add("Cost exVAT").Width = 95
                Case "Profit" : ListView1.Columns.Add("Profit").Width = 75
                ' With payment totals on, Pay Method becomes six fixed per-method columns plus an
                ' optional custom one. The custom column is named from custom_pay_name_1 unless
                ' that setting is "-1". The text Pay Method column is hidden.
                Case "Pay Method" : If check_payment_totals.Checked = True Then
                        ListView1.Columns.Add("Cash").Width = 70
                        ListView1.Columns.Add("Cheques").Width = 70
                        ListView1.Columns.Add("Cards").Width = 70
                        ListView1.Columns.Add("Part-Ex").Width = 70
                        ListView1.Columns.Add("On Acc").Width = 70
                        ListView1.Columns.Add("Off Acc").Width = 70
                        ListView1.Columns.Add("Pay Method").Width = 0 : HiddenColumns.Add("Pay Method")

                        If Not ds.Tables("settings").Rows(0).Item("custom_pay_name_1") = "-1" Then ListView1.Columns.Add(ds.Tables("settings").Rows(0).Item("custom_pay_name_1")).Width = 70
                    Else
                        ListView1.Columns.Add("Pay Method").Width = 85
                    End If
                Case "Customer Name" : If check_customer_name.Checked Then
                        ListView1.Columns.Add("Customer Name").Width = 130
                    Else
                        ListView1.Columns.Add("Customer Name").Width = 0 : HiddenColumns.Add("Customer Name")
                    End If
                Case "User Name" : If check_user_name.Checked Then
                        ListView1.Columns.Add("User Name").Width = 130
                    Else
                        ListView1.Columns.Add("User Name").Width = 0 : HiddenColumns.Add("User Name")
                    End If
                Case "custom1" : If check_custom_1.Checked And check_custom_1.Visible Then
                        ' The header text is the configured field name, which the row loop matches
                        ' to pick transaction_custom_1. Width is length × 7.5 rounded to an
                        ' Integer: a length of 20 gives 150, and 3 gives 22.5, which rounds to 22.
                        ListView1.Columns.Add(ds.Tables("settings").Rows(0).Item("custom_field_name_1")).Width = ds.Tables("settings").Rows(0).Item("custom_field_length_1") * 7.5
                    Else
                        ListView1.Columns.Add("custom1").Width = 0 : HiddenColumns.Add("custom1")
                    End If
                Case "custom2" : If check_custom_2.Checked And check_custom_2.Visible Then
                        ListView1.Columns.Add(ds.Tables("settings").Rows(0).Item("custom_field_name_2")).Width = ds.Tables("settings").Rows(0).Item("custom_field_length_2") * 7.5
                    Else
                        ListView1.Columns.Add("custom2").Width = 0 : HiddenColumns.Add("custom2")
                    End If
                Case "custom3" : If check_custom_3.Checked And check_custom_3.Visible Then
                        ListView1.Columns.Add(ds.Tables("settings").Rows(0).Item("custom_field_name_3")).Width = ds.Tables("settings").Rows(0).Item("custom_field_length_3") * 7.5
                    Else
                        ListView1.Columns.Add("custom3").Width = 0 : HiddenColumns.Add("custom3")
                    End If
            End Select
        Next

        ' RIGHT ALIGN COLUMNS
        For i = 0 To ListView1.Columns.Count - 1
            ' Every column, text ones included, is right-aligned.
            ListView1.Columns(i).TextAlign = HorizontalAlignment.Right
        Next

        ' This placeholder is drawn by DoEvents before the long loops and sits at index 0. It is
        ' removed at the very end with Items(0).Remove().
        ListView1.Items.Add("Please wait...")
        Application.DoEvents()

        'Begin ListView Update Process
        ListView1.BeginUpdate()

        'Loop first to calculate charges and true VAT per transaction
        For i = 0 To selected_transactions.Length - 1
            'Make sure value of charges are stored in transaction table.
            If IsDBNull(selected_transactions(i).Item("transaction_charge_value")) Then
                ' A missing charge is derived as (vat + nonvat) × charge% and stored as
                ' two-decimal text. For example, vat 80 and nonvat 20 with a 5 charge gives 100 ×
                ' 0.05 = 5.00.
                selected_transactions(i).Item("transaction_charge_value") = String.Format("{0:f}", (selected_transactions(i).Item("transaction_vat") + selected_transactions(i).Item("transaction_nonvat")) * (selected_transactions(i).Item("transaction_charge") / 100))
            End If

            'Calculate true VAT value of items
            If IsDBNull(selected_transactions(i).Item("transaction_vat_value")) Then
                vat_value = 0
                vat_table.Clear()

                ' transaction_items is a comma list of items with pipe-separated fields. Field 5
                ' is used as the VAT rate key and field 4 is the amount summed per rate in
                ' vat_table, which is cleared for each transaction.
                Dim split_items As Array = Split(selected_transactions(i).Item("transaction_items"), ",")
                Dim bit As Array

                For x = 0 To split_items.Length - 1
                    bit = Split(split_items(x), "|")

                    If vat_table.ContainsKey(bit(5)) Then
                        vat_table(bit(5)) += bit(4)
                    Else
                        vat_table.Add(bit(5), bit(4))
                    End If
                Next

                ' With inclusive pricing, VAT is extracted as value − value/(1+rate/100): 120 at
                ' 20 gives 120 − 100 = 20. With exclusive pricing, it is added on as
                ' value×(1+rate/100) − value: 100 at 20 gives 20.
                For Each item As KeyValuePair(Of Decimal, Decimal) In vat_table
                    If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then
                        vat_value += (((item.Value - (item.Value / (1 + ((item.Key * 0.01))))) * 100) / 100)
                    Else
                        vat_value += ((((item.Value * (1 + (item.Key / 100))) - item.Value) * 100) / 100)
                    End If
                Next

                ' The discount percentage scales the VAT. A VAT of 20 with transaction_discount 10
                ' is stored as 20 × 0.9 = 18.00.
                selected_transactions(i).Item("transaction_vat_value") = String.Format("{0:f}", vat_value * (1 - (selected_transactions(i).Item("transaction_discount") / 100)))
            End If
        Next

        'Loop all transactions to do some aggregated totals
        For i = 0 To selected_transactions.Length - 1

            'Reset incase discrepancy between payment and sale type information
            trans_cash = 0
            trans_cheques = 0
            trans_cards = 0
            trans_partex = 0
            trans_on_account = 0
            trans_off_account = 0
            trans_custom = 0

            ' A fresh breakdown object is made per transaction but computed only when the
            ' breakdown box is ticked. Its table is read only by the "%" columns, which exist only
            ' in that case.
            Dim vatbd As New TransactionVATBreakdown()

            If check_vat_breakdown.Checked Then
                vatbd.RequiredTransaction = selected_transactions(i)
                vatbd.Compute()
            End If

            'Split up pay types and values, calculate && calculate total cash, credits, debits and on accounts types
            Dim split_paytype() As String = Split(selected_transactions(i).Item("transaction_payment_type"), ",")

            Dim itemvalue() As String

            ' Payment entries look like Name=amount. An entry reading exactly "NO SALE" flags the
            ' transaction, and entries with non-numeric amounts are ignored.
            IsNoSale = False
            For Each item As String In split_paytype
                If item.Contains("=") Then
                    itemvalue = Split(item, "=")

                    If IsNumeric(itemvalue(1)) Then
                        Select Case itemvalue(0)
                            ' The form totals add every entry, while the per-row trans_ value is
                            ' assigned. Change is subtracted from cash, so "Cash=20,Change=5"
                            ' shows 15 cash, but with Change listed before Cash the row shows 20.
                            Case "Cash" : total_cash += itemvalue(1) : trans_cash = itemvalue(1)
                            Case "Cheque" : total_cheques += itemvalue(1) : trans_cheques = itemvalue(1)
                            Case "Credit Card" : total_cards += itemvalue(1) : trans_cards = itemvalue(1)
                            Case "Debit Card" : total_cards += itemvalue(1) : trans_cards = itemvalue(1)
                            ' A positive Account amount counts as on account. Zero or negative
                            ' counts as off account at its absolute value, so Account=-30 adds 30
                            ' to off account. Only one of the pair is kept for the row.
                            Case "Account" : If itemvalue(1) > 0 Then
                                    total_on_account += itemvalue(1) : trans_on_account = itemvalue(1)
                                    trans_off_account = 0
                                Else
                                    total_off_account += Abs(CDec(itemvalue(1))) : trans_off_account = Abs(CDec(itemvalue(1)))
                                    trans_on_account = 0
                                End If
                            Case "Part-Ex" : total_part_ex += itemvalue(1) : trans_partex = itemvalue(1)
                            Case "Custom" : total_custom += itemvalue(1) : trans_custom = itemvalue(1)
                            Case "Change" : total_cash -= itemvalue(1) : trans_cash -= itemvalue(1)
                        End Select
                    End If
                Else
                    If item = "NO SALE" Then IsNoSale = True
                End If
            Next

            'Skip if transaction is a No Sale
            If check_nosale.Checked = False And IsNoSale = True Then
            Else
                ' Reached unless the row is a no-sale with the no-sale box unticked. Such skipped
                ' rows were already added to the payment totals above, but are left out of the
                ' goods, charges, sale and profit totals below.
                Dim item As New ListViewItem

                ' Each cell is picked by its column's header text, and Select Case takes the first
                ' match. A custom field or pay name equal to a fixed header such as "Profit"
                ' therefore gets the fixed value.
                For x = 0 To ListView1.Columns.Count - 1
                    Dim value As String = Nothing

                    Select Case ListView1.Columns(x).Text
                        Case "ID" : value = (selected_transactions(i).Item("transaction_id"))
                        Case "Transaction Time" : value = (selected_transactions(i).Item("transaction_time"))
                        Case "Terminal" : value = selected_transactions(i).Item("transaction_station").ToString
                        Case "VAT Goods" : value = String.Format("{0:f}", selected_transactions(i).Item("transaction_vat"))
                        Case "exVAT Goods" : value = String.Format("{0:f}", selected_transactions(i).Item("transaction_nonvat"))
                        Case "Total VAT" : value = String.Format("{0:f}", selected_transactions(i).Item("transaction_vat_value"))
                        Case "Total Goods" : If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then
                                value = String.Format("{0:f}", selected_transactions(i).Item("transaction_nonvat") + selected_transactions(i).Item("transaction_vat"))
                            Else
                                value = String.Format("{0:f}", selected_transactions(i).Item("transaction_nonvat") + selected_transactions(i).Item("transaction_vat"))
                            End If
                        Case "Charges" : value = String.Format("{0:f}", selected_transactions(i).Item("transaction_charge_value"))
                        ' Sale Total is goods plus charges when prices include VAT, and also adds
                        ' the VAT value when they don't. grand_total below follows the same rule.
                        Case "Sale Total" : If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then
                                value = String.Format("{0:f}", selected_transactions(i).Item("transaction_nonvat") + selected_transactions(i).Item("transaction_vat") + selected_transactions(i).Item("transaction_charge_value"))
                            Else
                                value = String.Format("{0:f}", selected_transactions(i).Item("transaction_nonvat") + selected_transactions(i).Item("transaction_vat") + selected_transactions(i).Item("transaction_vat_value") + selected_transactions(i).Item("transaction_charge_value"))
                            End If
                        ' Rows whose transaction_profit equals -999999 show n/a for both cost and
                        ' profit, and are left out of those totals.
                        Case "Cost exVAT" : If Not selected_transactions(i).Item("transaction_profit") = -999999 Then
                                value = String.Format("{0:f3}", selected_transactions(i).Item("transaction_cost"))
                            Else
                                value = "n/a"
                            End If
                        Case "Profit" : If Not selected_transactions(i).Item("transaction_profit") = -999999 Then
                                value = String.Format("{0:f3}", selected_transactions(i).Item("transaction_profit"))
                            Else
                                value = "n/a"
                            End If
                        Case "Pay Method"
                            ' The text column lists the method names before "=", skipping Change
                            ' entries. "Cash=20,Change=5" builds "Cash, ", and the two trims
                            ' reduce it to "Cash". An entry with no "=" replaces everything
                            ' gathered so far.
                            Dim split_paytypes() As String = Split(selected_transactions(i).Item("transaction_payment_type"), ",")
                            Dim pay_methods As String = ""

                            For Each sg As String In split_paytypes
                                If sg.Contains("Change") = False Then
                                    If sg.IndexOf("=") > -1 Then
                                        pay_methods = pay_methods & sg.Substring(0, sg.IndexOf("=")) & ", "
                                    Else
                                        pay_methods = sg
                                    End If
                                End If
                            Next

                            pay_methods = pay_methods.Trim(" ")
                            pay_methods = pay_methods.Trim(",")

                            value = pay_methods

                        ' A user of "-1" shows as blank.
                        Case "User Name" : If selected_transactions(i).Item("transaction_user") = "-1" Then value = "" Else value = selected_transactions(i).Item("transaction_user")

                        Case "Customer Name" : If Not selected_transactions(i).Item("transaction_customer") = "-1" Then
                                ' The name is looked up in the customers table already held in ds.
                                ' A business shows its business name, others show first name and
                                ' surname. Zero or several matches show "Cust ID n", and customer
                                ' "-1" leaves the cell empty.
                                Dim selected_customers() As DataRow = ds.Tables("customers").Select("customer_id =" & "'" & selected_transactions(i).Item("transaction_customer") & "'")
                                If selected_customers.Length = 1 Then
                                    If selected_customers(0).Item("customer_business") = True Then
                                        value = selected_customers(0).Item("customer_business_name")
                                    Else
                                        value = selected_customers(0).Item("customer_first_name") & " " & selected_customers(0).Item("customer_surname")
                                    End If
                                Else
                                    value = "Cust ID " & selected_transactions(i).Item("transaction_customer")
                                End If
                            End If

                        Case "Cash" : value = String.Format("{0:f}", trans_cash)
                        Case "Cheques" : value = String.Format("{0:f}", trans_cheques)
                        Case "Cards" : value = String.Format("{0:f}", trans_cards)
                        Case "Part-Ex" : value = String.Format("{0:f}", trans_partex)
                        ' This case label is read from settings at run time, so it matches the
                        ' header added for custom_pay_name_1.
                        Case ds.Tables("settings").Rows(0).Item("custom_pay_name_1") : value = String.Format("{0:f}", trans_custom)
                        Case "On Acc" : value = String.Format("{0:f}", trans_on_account)
                        Case "Off Acc" : value = String.Format("{0:f}", trans_off_account)

                        Case ds.Tables("settings").Rows(0).Item("custom_field_name_1") : value = selected_transactions(i).Item("transaction_custom_1")
                        Case ds.Tables("settings").Rows(0).Item("custom_field_name_2") : value = selected_transactions(i).Item("transaction_custom_2")
                        Case ds.Tables("settings").Rows(0).Item("custom_field_name_3") : value = selected_transactions(i).Item("transaction_custom_3")
                    End Select

                    ' For a no-sale row, every payment-method cell is overwritten with "NO SALE",
                    ' whatever was parsed.
                    If (ListView1.Columns(x).Text = "Cash" Or ListView1.Columns(x).Text = "Cheques" Or ListView1.Columns(x).Text = "Cards" Or ListView1.Columns(x).Text = "Part-Ex" Or ListView1.Columns(x).Text = "On Acc" Or ListView1.Columns(x).Text = "Off Acc" Or ListView1.Columns(x).Text = ds.Tables("settings").Rows(0).Item("custom_pay_name_1")) And IsNoSale Then
                        value = "NO SALE"
                    End If

                    ' Rate columns override any value set above. "Goods n%" text never contains
                    ' "VAT", so each column takes one branch. The Tag rate is looked up as a
                    ' primary key in the breakdown table, and a rate the transaction lacks shows
                    ' 0.00.
                    If ListView1.Columns(x).Text.Contains("%") Then
                        If ListView1.Columns(x).Text.Contains("Goods") Then
                            If vatbd.VATBreakdownTable.Rows.Contains(ListView1.Columns(x).Tag) Then
                                value = String.Format("{0:f}", vatbd.VATBreakdownTable.Select("vat_rate=" & ListView1.Columns(x).Tag)(0).Item("sales_total"))
                            Else
                                value = String.Format("{0:f}", 0)
                            End If
                        End If

                        If ListView1.Columns(x).Text.Contains("VAT") Then
                            If vatbd.VATBreakdownTable.Rows.Contains(ListView1.Columns(x).Tag) Then
                                value = String.Format("{0:f}", vatbd.VATBreakdownTable.Select("vat_rate=" & ListView1.Columns(x).Tag)(0).Item("vat_content_total"))
                            Else
                                value = String.Format("{0:f}", 0)
                            End If
                        End If

                    End If

                    ' Column 0 fills the item's own text and the rest are appended in order, so
                    ' subitem x always lines up with column x.
                    If x = 0 Then
                        item.Text = value
                    Else
                        item.SubItems.Add(value)
                    End If
                Next

                ' The transaction id is kept on the row's Tag.
                item.Tag = selected_transactions(i).Item("transaction_id")
                ListView1.Items.Add(item)

                'INCREMENTAL VALUES
                total_vat_goods += selected_transactions(i).Item("transaction_vat")
                total_nonvat += selected_transactions(i).Item("transaction_nonvat")

                ' total_goods adds VAT goods plus non-VAT goods in both pricing modes.
                If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then
                    total_goods += selected_transactions(i).Item("transaction_vat") + selected_transactions(i).Item("transaction_nonvat")
                Else
                    total_goods += selected_transactions(i).Item("transaction_vat") + selected_transactions(i).Item("transaction_nonvat")
                End If

                total_charges += selected_transactions(i).Item("transaction_charge_value")
                If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then
                    grand_total = grand_total + selected_transactions(i).Item("transaction_vat") + selected_transactions(i).Item("transaction_nonvat") + selected_transactions(i).Item("transaction_charge_value")
                Else
                    grand_total = grand_total + selected_transactions(i).Item("transaction_vat") + selected_transactions(i).Item("transaction_nonvat") + selected_transactions(i).Item("transaction_vat_value") + selected_transactions(i).Item("transaction_charge_value")
                End If

                ' Profit and cost totals skip the -999999 rows, matching their n/a cells.
                If Not selected_transactions(i).Item("transaction_profit") = -999999 Then
                    total_profit += selected_transactions(i).Item("transaction_profit")
                    total_cost += selected_transactions(i).Item("transaction_cost")
                End If
            End If
        Next

        ' This runs after the loop, so an empty report still gets its columns and a totals row.
        If selected_transactions.Length = 0 Then MsgBox("No till transactions to display!", MsgBoxStyle.Information)

        'Loop the listviews items and set subitems name to equal. 
        For i = 0 To ListView1.Items.Count - 1
            ' Each subitem is named after its column header, so a cell can be found by header
            ' text. The placeholder row only has one subitem and is covered as well.
            For x = 0 To ListView1.Items(i).SubItems.Count - 1
                ListView1.Items(i).SubItems(x).Name = ListView1.Columns(x).Text
            Next
        Next

        Dim item_total As New ListViewItem

        ' SETTING UP TOTALS IN THE LISTVIEW
        For x = 0 To ListView1.Columns.Count - 1
            Dim value As String = Nothing

            Select Case ListView1.Columns(x).Text
                Case "ID" : value = ""
                ' The count covers every fetched transaction, including no-sale rows hidden from
                ' the list. It is also kept in total_transactions.
                Case "Transaction Time" : value = selected_transactions.Length & " Transactions" : total_transactions = selected_transactions.Length
                Case "Terminal" : value = ""
                Case "VAT Goods" : value = String.Format("{0:c}", total_vat_goods)
                Case "exVAT Goods" : value = String.Format("{0:c}", total_nonvat)
                Case "Total VAT" : value = String.Format("{0:c}", total_vat)
                Case "Total Goods" : value = String.Format("{0:c}", total_goods)
                Case "Charges" : value = String.Format("{0:c}", total_charges)
                Case "Sale Total" : value = String.Format("{0:c}", grand_total)
                Case "Cost exVAT" : value = String.Format("{0:c}", total_cost)
                Case "Profit" : value = String.Format("{0:c}", total_profit)
                Case "Pay Method" : value = ""
                Case "User Name" : value = ""

                Case "Cash" : value = String.Format("{0:c}", total_cash)
                Case "Cheques" : value = String.Format("{0:c}", total_cheques)
                Case "Cards" : value = String.Format("{0:c}", total_cards)
                Case "Part-Ex" : value = String.Format("{0:c}", total_part_ex)
                Case ds.Tables("settings").Rows(0).Item("custom_pay_name_1") : value = String.Format("{0:c}", total_custom)
                Case "On Acc" : value = String.Format("{0:c}", total_on_account)
                Case "Off Acc" : value = String.Format("{0:c}", total_off_account)


            End Select

            If ListView1.Columns(x).Text.Contains("%") Then
                If ListView1.Columns(x).Text.Contains("Goods") Then
                    ' Rate-column totals come from the keyed tables read by column Tag:
                    ' TotalHistoryTable for goods and BatchVATTable for VAT.
                    value = String.Format("{0:c}", TotalHistoryTable(ListView1.Columns(x).Tag))
                End If

                If ListView1.Columns(x).Text.Contains("VAT") Then
                    value = String.Format("{0:c}", BatchVATTable(ListView1.Columns(x).Tag))
                End If
            End If

            If x = 0 Then
                item_total.Text = value
            Else
                item_total.SubItems.Add(value)
            End If
        Next

        ' The totals row is marked green and added last, after all transaction rows.
        item_total.BackColor = Color.LightGreen
        ListView1.Items.Add(item_total)


        ' With FORCE_Z_BEFORE_X true in ExtendedConfig, the report is checked against z_image
        ' after the rows are built. Any transaction newer than its station's last_trans_id calls
        ' for an override code.
        If Not IsNothing(terminal_screen.ExtendedConfig) Then
            If Not IsNothing(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("FORCE_Z_BEFORE_X")) Then
                If CBool(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("FORCE_Z_BEFORE_X").InnerText) Then

                    If selected_transactions.Length > 0 Then

                        Dim force_x As Boolean = False

                        For Each x As DataRow In selected_transactions
                            ' The first z_image row for the transaction's station gives the last
                            ' id covered. The loop stops at the first transaction found beyond it.
                            Dim trans_check_terminal_id As Integer = ds.Tables("z_image").Select("terminal_id=" & x.Item("transaction_station"))(0).Item("last_trans_id")

                            If x.Item("transaction_id") > trans_check_terminal_id Then
                                force_x = True
                                Exit For
                            End If
                        Next

                        If force_x Then
                            Dim overidecode As String = "<override-code>"

                            ' The code to match defaults to the literal above and is replaced by
                            ' the ADMIN_OVERRIDE_CODE element's text when that element exists.
                            If Not IsNothing(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("ADMIN_OVERRIDE_CODE")) Then overidecode = terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("ADMIN_OVERRIDE_CODE").InnerText

                            Dim authform As New AuthDialog
                            authform.HeaderLabel = "Admin Authorisation Required" : authform.InstructionText = "A Z report operation is required before this report can run!  To override this requirement please enter your override code below." : authform.TextBoxLabel = "Override Code:"

                            ' A wrong code and a cancelled dialog both clear the list, end the
                            ' update and re-enable the button. The account and float sums further
                            ' down are then not run.
                            If authform.ShowDialog = DialogResult.OK Then
                                If authform.txt_input.Text <> overidecode Then
                                    ListView1.Clear()
                                    ListView1.EndUpdate()
                                    btn_till.Enabled = True

                                    Exit Sub
                                End If
                            Else
                                ListView1.Clear()
                                ListView1.EndUpdate()
                                btn_till.Enabled = True

                                Exit Sub
                            End If

                        End If

                    End If
                End If
            End If
        End If

        ' Items includes the placeholder and the totals row, so more than two means at least one
        ' transaction row. The receipt button is only switched on in the first branch.
        If ListView1.Items.Count > 2 Then
            btn_preview.Enabled = True : btn_print.Enabled = True : btn_print_receipt.Enabled = True : btn_export.Enabled = True
        Else
            btn_preview.Enabled = False : btn_print.Enabled = False : btn_export.Enabled = False
        End If

        ' The off-account total built from payment entries is discarded here and rebuilt from the
        ' accounts table.
        total_off_account = 0

        'Begin off account summary
        sql = "SELECT * FROM accounts WHERE transaction_time BETWEEN #" & start_time & "# AND #" & finish_time & "#"
        da_accounts = New OleDbDataAdapter(sql, con)
        If ds.Tables.Contains("accounts") Then ds.Tables("accounts").Rows.Clear()
        da_accounts.Fill(ds, "accounts")

        ' Only account rows whose items mention "Payment to account" count, and each one's value
        ' is subtracted. A row of -50 adds 50, while rows with null items are skipped.
        For Each acc As DataRow In ds.Tables("accounts").Rows
            If Not IsDBNull(acc.Item("transaction_items")) Then
                If acc.Item("transaction_items").ToString.Contains("Payment to account") Then
                    total_off_account = total_off_account - acc.Item("transaction_value")
                End If
            End If
        Next

        ' Cash movements come through con_settings rather than con, over the same time range.
        sql = "SELECT * FROM terminal_float WHERE movement_time BETWEEN #" & start_time & "# AND #" & finish_time & "#"
        da_float = New OleDbDataAdapter(sql, con_settings)
        If ds.Tables.Contains("cash_movements") Then ds.Tables("cash_movements").Rows.Clear()
        da_float.Fill(ds, "cash_movements")

        ' Movements whose text contains "Z RESET >> " are ignored. Positive values add to pay-ins,
        ' and others are subtracted, so -30 adds 30 to pay-outs and zero changes nothing.
        For Each move As DataRow In ds.Tables("cash_movements").Rows
            If Not move.Item("movement_text").ToString.Contains("Z RESET >> ") Then
                If move.Item("movement_value") > 0 Then
                    total_pay_ins += move.Item("movement_value")
                Else
                    total_pay_outs -= move.Item("movement_value")
                End If
            End If
        Next

        ' Item 0 is still the placeholder added before the rows, so removing it leaves the
        ' transaction rows followed by the totals.
        Cursor.Current = Cursors.Default : ListView1.Items(0).Remove()

        ' EndUpdate pairs with the BeginUpdate before the row loop, letting the list redraw.
        ListView1.EndUpdate() : btn_till.Enabled = True

    End Sub

End Class
