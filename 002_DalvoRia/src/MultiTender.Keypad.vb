Partial Public Class MultiTender
    Inherits System.Windows.Forms.Form

#Region "Keypad"

    Private Sub btn_number_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_0.Click, btn_1.Click, btn_2.Click, btn_3.Click, btn_4.Click, btn_5.Click, btn_6.Click, btn_7.Click, btn_8.Click, btn_9.Click
        If IsNothing(focused_box) Then Exit Sub
        focused_box.AppendText(CType(sender, Button).Text)
        focused_box.Focus()
    End Sub

    Private Sub btn_decimal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_decimal.Click
        ' Account numbers are whole numbers, and a value takes one point only.
        If IsNothing(focused_box) OrElse focused_box Is txt_acc_id Then Exit Sub
        If Not focused_box.Text.Contains(".") Then focused_box.AppendText(".")
        focused_box.Focus()
    End Sub

    Private Sub btn_clr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_clr.Click
        If IsNothing(focused_box) Then Exit Sub
        focused_box.Clear()
        focused_box.Focus()
    End Sub

    Private Sub btn_1pound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_1pound.Click
        AddCash(1)
    End Sub

    Private Sub btn_2pounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_2pounds.Click
        AddCash(2)
    End Sub

    Private Sub btn_5pounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_5pounds.Click
        AddCash(5)
    End Sub

    Private Sub btn_10pounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_10pounds.Click
        AddCash(10)
    End Sub

    Private Sub btn_20pounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_20pounds.Click
        AddCash(20)
    End Sub

    ''' <summary>
    ''' As the till keypad: digits without a point are minor units, so "150" then 5 gives "6.50";
    ''' a blank box becomes the note's value.
    ''' </summary>
    Private Sub AddCash(ByVal Amount As Decimal)
        Dim box As TextBox = focused_box
        If IsNothing(box) OrElse box Is txt_acc_id Then box = txt_value
        If IsNumeric(box.Text) Then
            If box.Text.Contains(".") Then
                box.Text = String.Format("{0:f}", CDec(box.Text) + Amount)
            Else
                box.Text = String.Format("{0:f}", CDec(box.Text) / 100 + Amount)
            End If
        Else
            box.Text = String.Format("{0:f}", Amount)
        End If
        box.Focus()
    End Sub

    Private Sub btn_exact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exact.Click
        If String.IsNullOrEmpty(txt_type.Text) Then Exit Sub
        ' What is still owed, before this payment's own surcharge; an edited row's value is counted
        ' back in first.
        Dim owed As Decimal = CDec(txt_total.Text) + SurchargeAmount - CDec(txt_tendered.Text)
        If lv_payments.SelectedItems.Count > 0 Then
            owed += CDec(lv_payments.SelectedItems(0).SubItems(1).Text)
            If txt_type.Text = "Credit Card" Or txt_type.Text = "Debit Card" Then owed -= CashBackValue
        End If
        ' An account payment clears the balance owed on the account.
        If terminal_screen.lab_mode.Text = "Acc Payment" And txt_type.Text = "Account" Then owed = account_balance
        txt_value.Text = String.Format("{0:f}", owed)
        AddPayment()
    End Sub

    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click
        If focused_box Is txt_acc_id Then
            GetAccount()
            If account_selected Then txt_value.Focus()
        ElseIf IsNumeric(txt_value.Text) Then
            txt_value.Text = String.Format("{0:f}", CDec(txt_value.Text))
            AddPayment()
        Else
            txt_value.Focus()
        End If
    End Sub

    Private Sub EnableKeypad()
        SetKeypad(True)
    End Sub

    Private Sub DisableKeypad()
        SetKeypad(False)
    End Sub

    Private Sub SetKeypad(ByVal State As Boolean)
        For Each b As Button In New Button() {btn_0, btn_1, btn_2, btn_3, btn_4, btn_5, btn_6, btn_7, btn_8, btn_9, btn_decimal, btn_clr, btn_ok, btn_exact, _
                                              btn_1pound, btn_2pounds, btn_5pounds, btn_10pounds, btn_20pounds}
            b.Enabled = State
        Next
    End Sub

#End Region

#Region "Payment details"

    ''' <summary>
    ''' Opens the details panel for the type in txt_type: the counterpart of DisableDetails.
    ''' </summary>
    Private Sub EnableDetails()
        group_details.Enabled = True
        lab_type.Visible = True
        txt_type.Visible = True
        lab_value.Visible = True
        txt_value.Visible = True
        btn_save.Visible = True
        btn_confirm.Enabled = False
        DisableTypeButtons()
        txt_cashback.Clear()

        ' Surcharge is offered (and ticked) only where the setting for the type charges one.
        Dim settings As DataRow = ds.Tables("settings").Rows(0)
        Dim surcharge As Boolean = False
        Select Case txt_type.Text
            Case "Cash"
                btn_cash.BackColor = Color.Yellow
                surcharge = settings("surcharge_cash") > 0
            Case "Cheque"
                btn_cheque.BackColor = Color.Yellow
                surcharge = settings("surcharge_cheques") > 0
            Case "Credit Card"
                btn_credit_card.BackColor = Color.Yellow
                surcharge = settings("surcharge_cards") > 0
            Case "Debit Card"
                btn_debit_card.BackColor = Color.Yellow
                surcharge = settings("surcharge_debitcards") > 0
            Case "Account"
                btn_account.BackColor = Color.Yellow
            Case "Part-Ex"
                btn_part_ex.BackColor = Color.Yellow
            Case Else
                btn_custom.BackColor = Color.Yellow
        End Select
        check_apply_surcharge.Visible = surcharge
        check_apply_surcharge.Checked = surcharge

        ' Cashback is cash paid out, so refunds take none.
        If txt_type.Text = "Credit Card" Or txt_type.Text = "Debit Card" Then
            Dim cashback_enable As Object = ds.Tables("eft_settings").Rows(0)("cashback_enable")
            Dim cashback As Boolean = Not IsDBNull(cashback_enable) AndAlso CBool(cashback_enable) And CDec(txt_total.Text) >= 0
            lab_cashback.Visible = cashback
            txt_cashback.Visible = cashback
            check_cnp.Visible = terminal_screen.eft_enable
        End If

        btn_assign_account.Visible = txt_type.Text <> "Account" And Not account_selected And Not terminal_screen.IsAccountPayment

        If txt_type.Text = "Account" Then
            lab_account_id.Visible = True
            txt_acc_id.Visible = True
            btn_account_lookup.Visible = True
            seperator_lookup1.Visible = True
            seperator_lookup2.Visible = True
            If account_selected Then txt_value.Focus() Else txt_acc_id.Focus()
        Else
            txt_value.Focus()
        End If
    End Sub

    Private Sub CalculateTendered()
        Dim tendered As Decimal = 0
        For Each lvi As ListViewItem In lv_payments.Items
            tendered += CDec(lvi.SubItems(3).Text)
        Next
        txt_tendered.Text = String.Format("{0:c}", tendered)
    End Sub

    ''' <summary>
    ''' Tendered includes the surcharges, so they are added to the total before the change is
    ''' taken. Negative change is money still owed. Load sets the tendered box before the total.
    ''' </summary>
    Private Sub CalculateChange()
        If Not IsNumeric(txt_total.Text) Then Exit Sub
        txt_change.Text = String.Format("{0:c}", CDec(txt_tendered.Text) - (CDec(txt_total.Text) + SurchargeAmount))
    End Sub

    Private Sub lv_payments_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv_payments.SelectedIndexChanged
        If TransactionWorker.IsBusy Or lv_payments.SelectedItems.Count = 0 Then Exit Sub
        Dim item As ListViewItem = lv_payments.SelectedItems(0)
        txt_type.Text = item.Text
        EnableDetails()
        If item.Text = "Credit Card" Or item.Text = "Debit Card" Then
            ' Column 1 of a card row holds the value plus cashback.
            txt_value.Text = String.Format("{0:f}", CDec(item.SubItems(1).Text) - CashBackValue)
            If CashBackValue <> 0 Then txt_cashback.Text = String.Format("{0:f}", CashBackValue)
        Else
            txt_value.Text = String.Format("{0:f}", CDec(item.SubItems(1).Text))
        End If
        If item.Text = "Account" Then txt_acc_id.Text = item.Tag
        check_apply_surcharge.Checked = CDec(item.SubItems(2).Text) <> 0
        btn_cancel.Text = "Delete"
        lab_instructions.Text = "Use the details panel to edit the parameters of this payment."
    End Sub

    ''' <summary>
    ''' Closes the details panel; while a payment is selected for editing it is deleted.
    ''' </summary>
    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        If lv_payments.SelectedItems.Count > 0 Then
            Dim item As ListViewItem = lv_payments.SelectedItems(0)
            If item.Text = "Credit Card" Or item.Text = "Debit Card" Then CashBackValue = 0
            lv_payments.Items.Remove(item)
        End If
        If txt_type.Text = "Account" And Not terminal_screen.IsAccountPayment Then KillAccount()
        DisableDetails()
        CalculateTendered()
        AdjustTotals()
    End Sub

#End Region

    ''' <summary>
    ''' Leaves the payment screen for the sale. A sale written and then failed was already voided.
    ''' </summary>
    Private Sub btn_reject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_reject.Click
        If TransactionWorker.IsBusy Then Exit Sub
        If ds.Tables("settings").Rows(0)("login_timeout") > 0 Then
            terminal_screen.Timer_timeout.Interval = terminal_screen.ds.Tables("settings").Rows(0)("login_timeout") * 60000
            terminal_screen.Timer_timeout.Enabled = True
        End If
        Me.Close()
        ' Disposed, so the next sale gets a fresh payment screen.
        Me.Dispose()
    End Sub

End Class
