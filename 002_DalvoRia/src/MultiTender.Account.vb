' Attaches a customer account to the tender form, covering the account ID box, the lookup dialog,
' loading the customer and its transactions into the shared dataset, and showing name, balance and
' an optional discount. Enter in the ID box calls GetAccount, which sets selected_account,
' account_balance and account_selected, or calls KillAccount to clear them when no customer
' matches. The discount checkbox drives discount_applies, and AdjustTotals then rebuilds every
' total from terminal_screen's transaction figures before calling CalculateChange. ShowBalance
' depends on selected_account, so it only does anything after GetAccount has found one.
Imports System.Data.OleDb

Partial Public Class MultiTender
    Inherits System.Windows.Forms.Form

    'Account selection stuff

    'Transaction variables

    Private Sub txt_acc_id_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_acc_id.Enter

        ' focused_box is set before EnableKeypad runs, and the yellow highlight is removed again
        ' by the Leave handler.
        focused_box = txt_acc_id

        txt_acc_id.BackColor = Color.Yellow

        EnableKeypad()

        ' Account-payment mode takes priority over a selected payment row when choosing the
        ' instruction text.
        If terminal_screen.lab_mode.Text = "Acc Payment" Then
            lab_instructions.Text = "Please select the account you wish to make credit to.  Press 'OK' to enter credit value."

        ElseIf lv_payments.SelectedItems.Count > 0 Then
            lab_instructions.Text = "Use the details panel to edit the parameters of this payment."

        Else
            lab_instructions.Text = "Enter the account number of the required account or press the 'Account Lookup' button to choose from a list."
        End If

    End Sub

    Private Sub txt_acc_id_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_acc_id.Leave

        txt_acc_id.BackColor = Color.White
    End Sub

    Private Sub btn_assign_account_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_assign_account.Click

        txt_acc_id.Visible = True
        lab_account_id.Visible = True
        txt_acc_id.Focus()

        btn_account_lookup.Visible = True
        seperator_lookup1.Visible = True
        seperator_lookup2.Visible = True

        ' KillAccount is what sets this flag back to False.
        AssignToAccount = True

    End Sub

    Private Sub GetAccount()

        ' Empty or non-numeric text is rejected here, because the CDec parameter and the Select
        ' filter below both need numeric text.
        If Not IsNumeric(txt_acc_id.Text) Then
            MsgBox("No customer account ID entered!", MsgBoxStyle.Information)
            Exit Sub
        End If

        'Load Customers
        sql = "SELECT * FROM customers"
        da_customers = New OleDbDataAdapter(sql, con)
        If ds.Tables.Contains("customers") Then
            ' Rows are cleared first so that repeated lookups do not pile duplicate rows into the
            ' shared dataset table.
            ds.Tables("customers").Rows.Clear()
        End If
        da_customers.Fill(ds, "customers")

        'Load transactions on account, newest first
        sql = "SELECT * FROM accounts WHERE customer_acc_number = ? ORDER BY transaction_id DESC"
        da_accounts = New OleDbDataAdapter(sql, con)
        ' OleDb binds parameters by position to the ? placeholder, so the parameter name is only a
        ' label.
        da_accounts.SelectCommand.Parameters.AddWithValue("@customer_acc_number", CDec(txt_acc_id.Text))
        If ds.Tables.Contains("accounts") Then
            ds.Tables("accounts").Rows.Clear()
        End If
        da_accounts.Fill(ds, "accounts")

        'Search for and enumerate value of account
        If ds.Tables("customers").Select("customer_acc_number =" + txt_acc_id.Text).Length > 0 Then
            ' Takes the first customer row whose account number equals the typed number.
            selected_account = ds.Tables("customers").Select("customer_acc_number =" + txt_acc_id.Text)(0)
        Else
            selected_account = Nothing
        End If

        'Find out the latest account balance
        If ds.Tables("accounts").Rows.Count > 0 Then
            ' Because the query sorts by transaction_id descending, row 0 is the newest
            ' transaction, and its customer_balance is taken as the current balance. With no
            ' transactions the balance is 0.
            account_balance = ds.Tables("accounts").Rows(0).Item("customer_balance")
        Else
            account_balance = 0
        End If

        'Account found - Show account details.
        If Not IsNothing(selected_account) Then

            'If customer_business = true THEN business name ELSE customer name
            If selected_account.Item("customer_business") = True Then
                lab_account_name.Text = "Name: " & selected_account.Item("customer_business_name")
            Else
                lab_account_name.Text = "Name: " & selected_account.Item("customer_first_name") & " " & selected_account.Item("customer_surname")
            End If

            'Appropriate bits to true
            account_selected = True
            btn_assign_account.Visible = False

            ' The prompt appears only when charge_type is positive. After a Yes, a value of 1
            ' calls RecalculateAtCost(False) and any other positive value calls it with True.
            If selected_account.Item("charge_type") > 0 Then

                If MsgBox("The selected account is setup to charge items at cost price.  Do you wish to apply this discount?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = vbYes Then

                    If selected_account.Item("charge_type") = 1 Then
                        Call RecalculateAtCost(False)
                    Else
                        Call RecalculateAtCost(True)
                    End If

                End If
            End If

            ' Runs after account_selected is True, since ShowBalance does nothing otherwise.
            ShowBalance()

            'If above account break have them tick box to apply discount
            DiscountPercentage = selected_account.Item("customer_discount")

            ' And binds tighter than Or, so this reads as discount > 0 and (break = 0 or break <=
            ' |trans_total|). For example, discount 5 with break 100 and a total of -120 gives 120
            ' >= 100, so the box is shown.
            If selected_account.Item("customer_discount") > 0 And selected_account.Item("customer_discount_break") = 0 Or _
            selected_account.Item("customer_discount") > 0 And selected_account.Item("customer_discount_break") <= Math.Abs(terminal_screen.trans_total) Then

                check_apply_discount.Visible = True
                ' Setting False and then True guarantees that CheckedChanged fires with Checked
                ' True even if the box was already ticked. That makes discount_applies and the
                ' totals refresh.
                check_apply_discount.Checked = False
                check_apply_discount.Checked = True
                check_apply_discount.Text = "Apply discount of " & selected_account.Item("customer_discount") & "%"

            Else

                check_apply_discount.Visible = False
                check_apply_discount.Checked = False

            End If

        Else
            Call KillAccount()
        End If
    End Sub

    Private Sub txt_acc_id_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_acc_id.KeyPress
        ' Chr(13) is Enter, and marking it handled stops it reaching the box. Focus moves on to
        ' the value box only when an account was found.
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            Call GetAccount()
            If account_selected Then
                txt_value.Focus()
            End If
        End If
    End Sub

    Private Sub KillAccount()

        lab_account_name.Text = "Name: None selected"
        lab_account_balance.Text = "Balance: None selected"

        DiscountPercentage = Nothing

        account_selected = False
        AssignToAccount = False

        ' The totals are recalculated now that no account is selected.
        Call AdjustTotals()

    End Sub

    Private Sub btn_account_lookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_account_lookup.Click

        accounts.Owner = Me
        ' After the modal dialog closes, focus returns to the ID box and OK is clicked in code so
        ' the OK handler processes the account.
        accounts.ShowDialog()
        txt_acc_id.Focus()
        Call btn_ok.PerformClick()

    End Sub

    Private Sub check_apply_discount_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles check_apply_discount.CheckedChanged

        If check_apply_discount.Checked = True Then
            discount_applies = True
        Else
            discount_applies = False
        End If

        Call AdjustTotals()

    End Sub

    Private Sub AdjustTotals()

        ' Each call starts again from terminal_screen's undiscounted figures, so repeated calls do
        ' not compound the discount.
        VatTotal = terminal_screen.trans_vat
        NonVatTotal = terminal_screen.trans_nonvat
        VatContent = terminal_screen.trans_vat_content

        If discount_applies = True Then
            ' "{0:f}" rounds to two decimals before the string is converted back. For example,
            ' with a 10% discount the factor is 0.9, so 50 becomes 45.00.
            VatTotal = String.Format("{0:f}", VatTotal * (1 - (DiscountPercentage / 100)))
            NonVatTotal = String.Format("{0:f}", NonVatTotal * (1 - (DiscountPercentage / 100)))
            VatContent = String.Format("{0:f}", VatContent * (1 - (DiscountPercentage / 100)))
        End If

        VatContent = String.Format("{0:f}", VatContent)

        'Calculate Grand Total
        If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then
            GrandTotal = VatTotal + NonVatTotal
        Else
            GrandTotal = VatTotal + NonVatTotal + VatContent
        End If

        'Show total amount to assign to an account
        If terminal_screen.IsAccountPayment = False Then
            txt_total.Text = String.Format("{0:c}", GrandTotal)
        End If

        'Calculate discount and surcharge amounts
        If terminal_screen.IsAccountPayment Then
            ' Account payments carry no discount, so both the amount and the percentage are
            ' zeroed.
            DiscountAmount = 0
            DiscountPercentage = 0

        Else
            If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then
                ' The discount is the undiscounted transaction total minus the discounted one. For
                ' example, 100 at 10% gives GrandTotal 90 and a DiscountAmount of 10.
                DiscountAmount = terminal_screen.trans_total - GrandTotal
            Else
                DiscountAmount = terminal_screen.trans_total - (VatTotal + NonVatTotal)
            End If

        End If

        'Calculate Surcharge
        SurchargeAmount = 0

        Dim lvi As ListViewItem
        ' The surcharge is the sum of the third column of every payment row, and CDec throws if
        ' that text is not numeric.
        For Each lvi In lv_payments.Items
            SurchargeAmount += CDec(lvi.SubItems(2).Text)
        Next

        ' Change is calculated last, after every total above has been set.
        Call CalculateChange()

    End Sub

    Private Sub ShowBalance()
        'Show account balance
        If account_selected Then
            If IsNumeric(txt_value.Text) Then
                'Is this for an account payment?
                If terminal_screen.lab_mode.Text = "Acc Payment" Then
                    ' An account payment credits the account, so it lowers the balance, while a
                    ' sale charged to the account raises it. For example, with a balance of 50 and
                    ' a value of 20, a payment shows 30 and a sale shows 70.
                    lab_account_balance.Text = "Balance: " & String.Format("{0:c}", account_balance) & " (" & String.Format("{0:c}", account_balance - CDec(txt_value.Text)) & " including this payment)."
                Else
                    lab_account_balance.Text = "Balance: " & String.Format("{0:c}", account_balance) & " (" & String.Format("{0:c}", account_balance + CDec(txt_value.Text)) & " including this payment)."
                End If

                If selected_account.Item("customer_discount") > 0 And selected_account.Item("customer_discount_break") <= Math.Abs(terminal_screen.trans_total) Then
                    check_apply_discount.Visible = True
                    ' Checked is set directly here, so CheckedChanged fires only if the box was
                    ' previously unticked.
                    check_apply_discount.Checked = True
                    check_apply_discount.Text = "Apply discount of " & selected_account.Item("customer_discount") & "%"
                Else
                    check_apply_discount.Visible = False
                    check_apply_discount.Checked = False
                End If
            Else
                ' When the value is not numeric, both figures show the balance unchanged.
                lab_account_balance.Text = "Balance: " & String.Format("{0:c}", account_balance) & " (" & String.Format("{0:c}", account_balance) & " including this payment)."
            End If
        End If
    End Sub

End Class
