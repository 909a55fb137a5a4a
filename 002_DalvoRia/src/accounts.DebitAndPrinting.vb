' Account-screen handlers: a manual debit that appends a ledger row whose balance builds on the
' customer's latest one, page-margin setup for the invoice and statement documents (the two share
' the same saved margin settings), preview and print routing, list selection and sorting, and the
' parser that turns a transaction's packed item string into the ItemData table. Preview buttons
' hand a document to the shared preview form and can chain into the matching print button. The
' statement path passes bypass_statement_prompt to the print handler so the day count is asked for
' only once.
Imports System.Data.OleDb
Partial Public Class accounts
    Inherits System.Windows.Forms.Form

    Private Sub DebitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_debit.Click
        answer = InputBox("Please enter debit amount", "Manual debit amount for customer " + txt_acc_no.Text)
        ' Cancel returns an empty string, which is not numeric, so it exits here as well.
        If Not IsNumeric(answer) Then
            MsgBox("Must enter an amount first!", 48)
            Exit Sub
        Else
            ' "{0:f}" keeps two decimals, e.g. "12.5" becomes "12.50".
            answer = String.Format("{0:f}", CDec(answer))
        End If
        comment_string = InputBox("Please enter a comment for this manual transaction", "Transaction comment")
        ' Cancel also gives an empty string, so a debit is never saved without comment text.
        If String.IsNullOrEmpty(comment_string) Then
            MsgBox("Must enter a comment for this debit first!", 48)
            Exit Sub
        End If
        ' Style 4 + 32 shows Yes/No buttons with a question icon; only Yes records the debit.
        If MsgBox("Confirm manual debit on account number " + txt_acc_no.Text + " of " + (String.Format("{0:c}", CDec(answer))), 4 + 32) = MsgBoxResult.Yes Then
            ' Every ledger row already stored for this account, searched below for the newest
            ' balance.
            selected_transactions = ds.Tables("accounts").Select("customer_acc_number ='" + txt_acc_no.Text + "'")
            ' The builder supplies the insert command that da_accounts.Update needs to write the
            ' new row.
            Dim builder As OleDbCommandBuilder = New OleDbCommandBuilder(da_accounts)
            Dim new_row As DataRow = ds.Tables("accounts").NewRow()
            new_row.Item("customer_acc_number") = txt_acc_no.Text
            new_row.Item("transaction_type") = "ACC DEBIT"
            new_row.Item("transaction_text") = comment_string
            new_row.Item("transaction_time") = Now
            new_row.Item("transaction_value") = CType(answer, Decimal)
            new_row.Item("transaction_payment_type") = "Cash=" & CDec(answer)
            ' d starts at the minimum Date, so any stored time beats it; r stays -1 when the
            ' account has no rows.
            Dim d As Date
            Dim r As Integer = -1
            For i = 0 To selected_transactions.Length - 1
                ' Strict ">" keeps the first row found when two share the newest time.
                If selected_transactions(i).Item("transaction_time") > d Then
                    d = selected_transactions(i).Item("transaction_time")
                    r = i
                End If
            Next
            If r > -1 Then
                ' The debit is added to the newest balance: 40.00 before and a debit of "12.50"
                ' gives 52.50.
                new_row.Item("customer_balance") = selected_transactions(r).Item("customer_balance") + answer
            Else
                ' With no earlier rows the debit alone becomes the opening balance.
                new_row.Item("customer_balance") = answer
            End If
            new_row.Item("invoice_number") = -1
            ds.Tables("accounts").Rows.Add(new_row)
            da_accounts.Update(ds, "accounts")
            ' Number and business flag are read before load_data refreshes the data, then used to
            ' select the customer row again from the reloaded table.
            Dim selected_customer_number As Integer = selected_customer(0).Item("customer_acc_number")
            Dim selected_business As Boolean = selected_customer(0).Item("customer_business")
            load_data()
            If selected_business Then
                selected_customer = ds.Tables("business_customers").Select("customer_acc_number =" & selected_customer_number)
            Else
                selected_customer = ds.Tables("individuals").Select("customer_acc_number =" & selected_customer_number)
            End If
            populate_transinfo()
        End If
    End Sub
    Private Sub btn_pagesetup_invoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_pagesetup_invoice.Click
        Try
            ' The dialog opens on the saved margins, which the statement setup also reads and
            ' writes.
            pd_invoice.PageSettings.Margins.Left = Convert.ToInt32(My.Settings.accounts_margin_left)
            pd_invoice.PageSettings.Margins.Right = Convert.ToInt32(My.Settings.accounts_margin_right)
            pd_invoice.PageSettings.Margins.Top = Convert.ToInt32(My.Settings.accounts_margin_top)
            pd_invoice.PageSettings.Margins.Bottom = Convert.ToInt32(My.Settings.account_margin_bottom)
            If pd_invoice.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Each dialog margin is scaled by 2.5463 and truncated by Int: 100 gives 254.63,
                ' then 254.
                invoice_document.DefaultPageSettings.Margins.Left = CInt(Int((pd_invoice.PageSettings.Margins.Left * 2.5463)))
                invoice_document.DefaultPageSettings.Margins.Right = CInt(Int((pd_invoice.PageSettings.Margins.Right * 2.5463)))
                invoice_document.DefaultPageSettings.Margins.Top = CInt(Int((pd_invoice.PageSettings.Margins.Top * 2.5463)))
                invoice_document.DefaultPageSettings.Margins.Bottom = CInt(Int((pd_invoice.PageSettings.Margins.Bottom * 2.5463)))
            End If
            ' Settings take the dialog's values whether or not OK was pressed.
            My.Settings.accounts_margin_left = pd_invoice.PageSettings.Margins.Left
            My.Settings.accounts_margin_right = pd_invoice.PageSettings.Margins.Right
            My.Settings.accounts_margin_top = pd_invoice.PageSettings.Margins.Top
            My.Settings.account_margin_bottom = pd_invoice.PageSettings.Margins.Bottom
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub btn_pagesetup_statement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_pagesetup_statement.Click
        Try
            ' Same flow as the invoice setup, with the same four settings keys, so margins chosen
            ' here also become the invoice defaults.
            pd_statement.PageSettings.Margins.Left = Convert.ToInt32(My.Settings.accounts_margin_left)
            pd_statement.PageSettings.Margins.Right = Convert.ToInt32(My.Settings.accounts_margin_right)
            pd_statement.PageSettings.Margins.Top = Convert.ToInt32(My.Settings.accounts_margin_top)
            pd_statement.PageSettings.Margins.Bottom = Convert.ToInt32(My.Settings.account_margin_bottom)
            If pd_statement.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                statement_document.DefaultPageSettings.Margins.Left = CInt(Int((pd_statement.PageSettings.Margins.Left * 2.5463)))
                statement_document.DefaultPageSettings.Margins.Right = CInt(Int((pd_statement.PageSettings.Margins.Right * 2.5463)))
                statement_document.DefaultPageSettings.Margins.Top = CInt(Int((pd_statement.PageSettings.Margins.Top * 2.5463)))
                statement_document.DefaultPageSettings.Margins.Bottom = CInt(Int((pd_statement.PageSettings.Margins.Bottom * 2.5463)))
            End If
            My.Settings.accounts_margin_left = pd_statement.PageSettings.Margins.Left
            My.Settings.accounts_margin_right = pd_statement.PageSettings.Margins.Right
            My.Settings.accounts_margin_top = pd_statement.PageSettings.Margins.Top
            My.Settings.account_margin_bottom = pd_statement.PageSettings.Margins.Bottom
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btn_preview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_preview.Click
        Try
            ' page_count is set to 0 before every render or print started in this file.
            page_count = 0
            preview.print_preview.Document = invoice_document
            preview.calling_form = Me
            If preview.ShowDialog() = DialogResult.OK Then
                ' Chains to the invoice print button, which asks for a printer before printing.
                If preview.print_now Then btn_print.PerformClick()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub btn_statement_preview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_statement_preview.Click
        ' The day prompt runs before the preview; Cancel shows nothing.
        If statement_days_prompt.ShowDialog() = DialogResult.OK Then
            Try
                page_count = 0
                preview.print_preview.Document = statement_document
                preview.calling_form = Me
                If preview.ShowDialog() = DialogResult.OK Then
                    If preview.print_now Then
                        ' Tells the print handler not to ask for the day count again.
                        bypass_statement_prompt = True
                        btn_statement_print.PerformClick()
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
    Private Sub lv_transactions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_transactions.SelectedIndexChanged
        If lv_transactions.SelectedItems.Count = 1 Then
            ' Only a single row with text in its third column can be shown, previewed or printed;
            ' every other selection disables all three buttons.
            If Not String.IsNullOrEmpty(lv_transactions.SelectedItems(0).SubItems(2).Text) Then
                btn_show_detail.Enabled = True
                btn_preview.Enabled = True
                btn_print.Enabled = True
                ' The row is found by the transaction_id held in the item's Tag; "(0)" throws if
                ' no row matches.
                SelectedTransaction = ds.Tables("accounts").Select("transaction_id = " & lv_transactions.SelectedItems(0).Tag)(0)
            Else
                btn_show_detail.Enabled = False
                btn_preview.Enabled = False
                btn_print.Enabled = False
                SelectedTransaction = Nothing
            End If
        Else
            btn_show_detail.Enabled = False
            btn_preview.Enabled = False
            btn_print.Enabled = False
            SelectedTransaction = Nothing
        End If
    End Sub
    Private Sub btn_statement_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_statement_print.Click
        page_count = 0
        ' A direct click asks for the day count, with 30 offered as the default.
        If Not bypass_statement_prompt Then
            statement_days = InputBox("Please enter the number of days you wish to report for...", "Statement Period", 30)
            ' The pages print the period the prompt holds, so the day count sets it.
            If IsNumeric(statement_days) Then statement_days_prompt.SetDays(statement_days)
        Else
            ' The period was already chosen in the prompt before the preview.
            statement_days = 0
        End If
        ' The flag is cleared each time so the next direct click prompts again.
        bypass_statement_prompt = False
        If IsNumeric(statement_days) Then
            ' Negative counts, like non-numeric input or a cancelled prompt, print nothing.
            If statement_days >= 0 Then
                Try
                    Dim answer As DialogResult = print_dialog_statement.ShowDialog()
                    If answer = Windows.Forms.DialogResult.OK Then
                        ' A preview leaves its own print controller on the document.
                        statement_document.PrintController = New Drawing.Printing.StandardPrintController
                        statement_document.Print()
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End If
    End Sub
    Private Sub btn_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_print.Click
        page_count = 0
        Try
            Dim answer As DialogResult = print_dialog_invoice.ShowDialog()
            If answer = DialogResult.OK Then
                ' A preview leaves its own print controller on the document.
                invoice_document.PrintController = New Drawing.Printing.StandardPrintController
                invoice_document.Print()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub lv_transactions_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_transactions.DoubleClick
        ' PerformClick raises nothing while the button is disabled, so the double-click only opens
        ' the detail when the selection enabled it.
        btn_show_detail.PerformClick()
    End Sub
    Private Sub lv_business_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv_business.ColumnClick
        ' Clicks on other columns keep the previous sort.
        Select Case e.Column
            Case 0
                ' ABS puts the account numbers in numeric order.
                business_sort_string = "ORDER BY ABS(customer_acc_number) ASC"
            Case 1
                business_sort_string = "ORDER BY customer_business_name ASC"
        End Select
        populate_businesses()
    End Sub
    Private Sub lv_individual_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv_individual.ColumnClick
        Select Case e.Column
            Case 0
                individual_sort_string = "ORDER BY ABS(customer_acc_number) ASC"
            Case 1
                individual_sort_string = "ORDER BY customer_surname ASC"
            Case 2
                individual_sort_string = "ORDER BY customer_first_name ASC"
        End Select
        populate_individuals()
    End Sub
    Private Sub CreateItemTable()
        ' Rows are cleared on every call, but the columns are added only the first time, while the
        ' table has none.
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
        ' Items are comma separated and their fields pipe separated, e.g.
        ' "A1|Bolt|10%|2|5.00|9.00|20|each|1.00|spare" is a ten-field line; strings put in the
        ' Decimal columns are converted on assignment.
        Dim LineItems() As String = Split(SelectedTransaction.Item("transaction_items"), ",")
        For Each LineItem As String In LineItems
            Dim SubItems() As String = Split(LineItem, "|")
            ' The field count alone decides the layout: 10 includes a line note, 9 has none.
            If SubItems.Length = 10 Then
                'This for new version
                Dim r As DataRow = ItemData.NewRow()
                r.Item("code") = SubItems(0)
                r.Item("description") = SubItems(1)
                r.Item("discount_text") = SubItems(2)
                r.Item("quantity") = SubItems(3)
                r.Item("unit_price") = SubItems(4)
                r.Item("line_total") = SubItems(5)
                r.Item("vat_rate") = SubItems(6)
                r.Item("measure") = SubItems(7)
                r.Item("discount_value") = SubItems(8)
                r.Item("line_note") = SubItems(9)
                ItemData.Rows.Add(r)
            ElseIf SubItems.Length = 9 Then
                'This is for the version a bit older
                Dim r As DataRow = ItemData.NewRow()
                r.Item("code") = SubItems(0)
                r.Item("description") = SubItems(1)
                r.Item("discount_text") = SubItems(2)
                r.Item("quantity") = SubItems(3)
                r.Item("unit_price") = SubItems(4)
                r.Item("line_total") = SubItems(5)
                r.Item("vat_rate") = SubItems(6)
                r.Item("measure") = SubItems(7)
                r.Item("discount_value") = SubItems(8)
                ItemData.Rows.Add(r)
            ElseIf SubItems.Length = 7 Then
                'This is for the even older version
                Dim r As DataRow = ItemData.NewRow()
                r.Item("code") = SubItems(0)
                r.Item("description") = SubItems(1)
                r.Item("quantity") = SubItems(2)
                r.Item("unit_price") = SubItems(3)
                r.Item("line_total") = SubItems(4)
                r.Item("vat_rate") = SubItems(5)
                r.Item("measure") = SubItems(6)
                r.Item("discount_value") = 0
                ItemData.Rows.Add(r)
            Else
                'Corrupted data!!!
                MsgBox("Product details are invalid for this transaction!", MsgBoxStyle.Exclamation)
                ' The form is closed and disposed, so the caller must not keep using it after this
                ' returns.
                Close()
                Dispose()
                Exit Sub
            End If
        Next
    End Sub
    Private Sub check_at_cost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles check_at_cost.CheckedChanged
        ' The plus-VAT option can be used only while at-cost is ticked; unticking disables it
        ' without clearing its check.
        If check_at_cost.Checked Then
            check_at_cost_plus_vat.Enabled = True
        Else
            check_at_cost_plus_vat.Enabled = False
        End If
    End Sub
End Class
