Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Collections.Generic
Imports System.Configuration
Imports JRO
Imports System.Management
Imports System.Net.Mail
Imports System.Security.Cryptography
Partial Public Class MultiTender
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds a new payment row, or rewrites the selected one. The columns are 0 type, 1 value, 2
    ''' surcharge and 3 value plus surcharge. It ends by checking whether the payments now cover the
    ''' total.
    ''' </summary>
    Private Sub AddPayment()


        'This sub adds a payment (but also edits an existing one if appropriate)




        'Firstly, we need to check whether or not a specific payment is selected, for editing (or not).

        If lv_payments.SelectedItems.Count > 0 Then
            'If it is we are editing.

            'Now we need to check how much the total is.  The main tender value needs to be negative for negative transactions.

            If Not IsNumeric(txt_value.Text) Then Exit Sub
            'Check to make sure the main tender value is negative if the transactio is negative!
            If txt_total.Text < 0 Then
                ' Refund totals are negative, so a positive entry is flipped to match. A negative
                ' entry on a sale is left as it is.
                If txt_value.Text > 0 Then
                    txt_value.Text = -txt_value.Text
                End If
            End If

            Select Case txt_type.Text

                Case "Cash"

                    'This is the simplest option!

                    lv_payments.SelectedItems(0).SubItems(1).Text = String.Format("{0:c}", CDec(txt_value.Text))
                    If check_apply_surcharge.Checked Then

                        ' A surcharge setting of 100 or more is a flat fee of (setting - 100) /
                        ' 100, so 150 adds 0.50 whatever the amount. Below 100 the setting is a
                        ' percentage of the value, so 2 on 40.00 adds 0.80. Every surcharged type
                        ' below follows the same rule.
                        If ds.Tables("settings").Rows(0).Item("surcharge_cash") >= 100 Then
                            lv_payments.SelectedItems(0).SubItems(2).Text = String.Format("{0:c}", CDec((ds.Tables("settings").Rows(0).Item("surcharge_cash") - 100) / 100))
                        Else
                            lv_payments.SelectedItems(0).SubItems(2).Text = _
                            String.Format("{0:c}", CDec(txt_value.Text) * ds.Tables("settings").Rows(0).Item("surcharge_cash") / 100)
                        End If
                    Else
                        lv_payments.SelectedItems(0).SubItems(2).Text = String.Format("{0:c}", 0)
                    End If


                    ' The total column is parsed back from the formatted text of columns 1 and 2,
                    ' so both must be written before this line.
                    lv_payments.SelectedItems(0).SubItems(3).Text = String.Format("{0:c}", _
                    CDec(lv_payments.SelectedItems(0).SubItems(1).Text) + CDec(lv_payments.SelectedItems(0).SubItems(2).Text))

                Case "Cheque"

                    lv_payments.SelectedItems(0).SubItems(1).Text = String.Format("{0:c}", CDec(txt_value.Text))
                    If check_apply_surcharge.Checked Then
                        If ds.Tables("settings").Rows(0).Item("surcharge_cheques") >= 100 Then
                            lv_payments.SelectedItems(0).SubItems(2).Text = String.Format("{0:c}", CDec((ds.Tables("settings").Rows(0).Item("surcharge_cheques") - 100) / 100))
                        Else
                            lv_payments.SelectedItems(0).SubItems(2).Text = _
                            String.Format("{0:c}", CDec(txt_value.Text) * ds.Tables("settings").Rows(0).Item("surcharge_cheques") / 100)
                        End If
                    Else
                        lv_payments.SelectedItems(0).SubItems(2).Text = String.Format("{0:c}", 0)
                    End If


                    lv_payments.SelectedItems(0).SubItems(3).Text = String.Format("{0:c}", _
                    CDec(lv_payments.SelectedItems(0).SubItems(1).Text) + CDec(lv_payments.SelectedItems(0).SubItems(2).Text))

                Case "Credit Card"

                    ' Blank or non-numeric cashback counts as zero. Column 1 then holds the value
                    ' plus the cashback.
                    If IsNumeric(txt_cashback.Text) Then
                        CashBackValue = CDec(txt_cashback.Text)
                    Else
                        CashBackValue = 0
                    End If

                    'This works by taking the cashback amount and converting that to a CashBackValue - this
                    'value will either be added to the Main Amount, or Just set as the Main amount if the main amount
                    'is nothing.  The surcharge is calculated based on the total.. so if the cashback is changed, the
                    'add sub routine needs to be recalled to ensure the correct figures have.

                    lv_payments.SelectedItems(0).SubItems(1).Text = String.Format("{0:c}", CDec(txt_value.Text) + CashBackValue)
                    If check_apply_surcharge.Checked Then

                        If ds.Tables("settings").Rows(0).Item("surcharge_cards") >= 100 Then
                            lv_payments.SelectedItems(0).SubItems(2).Text = String.Format("{0:c}", CDec((ds.Tables("settings").Rows(0).Item("surcharge_cards") - 100) / 100))
                        Else
                            ' Here the surcharge base includes the cashback. For example, 40.00
                            ' plus 10.00 cashback at a setting of 1.5 gives 0.75.
                            lv_payments.SelectedItems(0).SubItems(2).Text = _
                            String.Format("{0:c}", (CDec(txt_value.Text) + CashBackValue) * ds.Tables("settings").Rows(0).Item("surcharge_cards") / 100)
                        End If
                    Else
                        lv_payments.SelectedItems(0).SubItems(2).Text = String.Format("{0:c}", 0)
                    End If

                    lv_payments.SelectedItems(0).SubItems(3).Text = String.Format("{0:c}", _
                    CDec(lv_payments.SelectedItems(0).SubItems(1).Text) + CDec(lv_payments.SelectedItems(0).SubItems(2).Text))

                Case "Debit Card"

                    If IsNumeric(txt_cashback.Text) Then
                        CashBackValue = CDec(txt_cashback.Text)
                    Else
                        CashBackValue = 0
                    End If

                    lv_payments.SelectedItems(0).SubItems(1).Text = String.Format("{0:c}", CDec(txt_value.Text) + CashBackValue)
                    If check_apply_surcharge.Checked Then

                        If ds.Tables("settings").Rows(0).Item("surcharge_debitcards") >= 100 Then
                            lv_payments.SelectedItems(0).SubItems(2).Text = String.Format("{0:c}", CDec((ds.Tables("settings").Rows(0).Item("surcharge_debitcards") - 100) / 100))
                        Else
                            lv_payments.SelectedItems(0).SubItems(2).Text = _
                            String.Format("{0:c}", (CDec(txt_value.Text) + CashBackValue) * ds.Tables("settings").Rows(0).Item("surcharge_debitcards") / 100)
                        End If
                    Else
                        lv_payments.SelectedItems(0).SubItems(2).Text = String.Format("{0:c}", 0)
                    End If

                    lv_payments.SelectedItems(0).SubItems(3).Text = String.Format("{0:c}", _
                    CDec(lv_payments.SelectedItems(0).SubItems(1).Text) + CDec(lv_payments.SelectedItems(0).SubItems(2).Text))

                Case "Account"

                    ' The checks run in order (account chosen, then credit limit, then blocked),
                    ' and the first failure exits. A blocked account that is also over its limit
                    ' therefore gets the credit limit message.
                    If Not account_selected Then
                        MsgBox("There is no customer account selected for this payment!", MsgBoxStyle.Information)
                        ' Exiting here skips the selection clear and the clean-up at the end, so
                        ' the row stays selected and the details stay open for correction.
                        Exit Sub
                    End If

                    'Now a real nasty bit of work is involved here, as we need to make sure that this payment will not
                    'exceed the credit limit set for the customer..

                    'It isn't just the one payment - there maybe several account payments,, but we don't want the total
                    'payment to exceed the total credit limit either (which is set at single transaction level)

                    'Also need to check whether account is blocked..

                    'First we'll test to see transaction against credit limit..

                    If selected_account.Item("customer_credit_limit") > 0 And Convert.ToDouble(account_balance) + CDbl(txt_value.Text) > selected_account.Item("customer_credit_limit") And Not terminal_screen.IsAccountPayment Then
                        ' Reached only when a limit above zero is set, the balance plus this value
                        ' is over it, and the main screen is not taking an account payment. A
                        ' limit of zero means no limit. With a limit of 500.00 and a balance of
                        ' 450.00, a payment of 60.00 gives 510.00 and is refused.
                        MsgBox("This transaction would exceed this customers credit limit! (Credit limit set at " & String.Format("{0:c}", selected_account.Item("customer_credit_limit")) & ")", MsgBoxStyle.Information)
                        Exit Sub
                    End If

                    'now we'll test for a blocked account.

                    If selected_account.Item("customer_blocked") = True Then
                        MsgBox("This customer's account has been blocked!  No credit can be given at this time.", MsgBoxStyle.Information)
                        Exit Sub
                    End If

                    lv_payments.SelectedItems(0).SubItems(1).Text = String.Format("{0:c}", CDec(txt_value.Text))
                    lv_payments.SelectedItems(0).SubItems(2).Text = String.Format("{0:c}", 0)

                    lv_payments.SelectedItems(0).SubItems(3).Text = String.Format("{0:c}", _
                                    CDec(lv_payments.SelectedItems(0).SubItems(1).Text) + CDec(lv_payments.SelectedItems(0).SubItems(2).Text))

                    'Quickly setting the check_discounts value here rather than calculating it on addings
                    'as it is required for importing transactions,. etc.

                    If check_apply_discount.Visible And check_apply_discount.Checked Then
                        ' Only Account payments set discount_applies, so adding or editing other
                        ' types leaves its last value in place.
                        discount_applies = True
                    Else
                        discount_applies = False
                    End If


                Case "Part-Ex"

                    lv_payments.SelectedItems(0).SubItems(1).Text = String.Format("{0:c}", CDec(txt_value.Text))
                    lv_payments.SelectedItems(0).SubItems(2).Text = String.Format("{0:c}", 0)

                    lv_payments.SelectedItems(0).SubItems(3).Text = String.Format("{0:c}", _
                    CDec(lv_payments.SelectedItems(0).SubItems(1).Text) + CDec(lv_payments.SelectedItems(0).SubItems(2).Text))

                ' The configured custom name is matched last, after every fixed type name.
                Case ds.Tables("settings").Rows(0)("custom_pay_name_1")
                    lv_payments.SelectedItems(0).SubItems(1).Text = String.Format("{0:c}", CDec(txt_value.Text))
                    lv_payments.SelectedItems(0).SubItems(2).Text = String.Format("{0:c}", 0)

                    lv_payments.SelectedItems(0).SubItems(3).Text = String.Format("{0:c}", _
                    CDec(lv_payments.SelectedItems(0).SubItems(1).Text) + CDec(lv_payments.SelectedItems(0).SubItems(2).Text))
            End Select


            ' Clearing the selection means the next Add creates a new row instead of editing this
            ' one.
            lv_payments.SelectedItems.Clear()

        Else

            ' When adding, a non-numeric value does nothing and shows no message.
            If Not IsNumeric(txt_value.Text) Then Exit Sub
            ' Only one row is kept per payment type, and a further payment of that type has to be
            ' made by editing the existing row. This also means there is at most one Account row,
            ' so the credit check below compares only this one value with the balance.
            If Not IsNothing(lv_payments.FindItemWithText(txt_type.Text)) Then
                MsgBox("A payment of this type already exists.  Please edit the existing payment by selecting it from the payments list.", MsgBoxStyle.Information)
                ' This is the same clean-up as at the end, so the type buttons come back after the
                ' refusal.
                DisableDetails()
                EnableTypeButtons()
                AdjustTotals()
                Exit Sub
            End If

            'no payment selected... so we are adding!
            'Need to create a new listview item, similar to setting the sale total..

            If txt_total.Text < 0 Then
                If txt_value.Text > 0 Then
                    txt_value.Text = -txt_value.Text
                End If
            End If


            Dim item As New ListViewItem


            Select Case txt_type.Text

                Case "Cash"

                    'This is the simplest option!

                    item.Text = "Cash"
                    item.SubItems.Add(String.Format("{0:c}", CDec(txt_value.Text)))
                    If check_apply_surcharge.Checked Then
                        If ds.Tables("settings").Rows(0).Item("surcharge_cash") >= 100 Then
                            item.SubItems.Add(String.Format("{0:c}", CDec(ds.Tables("settings").Rows(0).Item("surcharge_cash") - 100) / 100))
                        Else
                            item.SubItems.Add(String.Format("{0:c}", _
                            CDec(txt_value.Text) * ds.Tables("settings").Rows(0).Item("surcharge_cash") / 100))
                        End If
                    Else
                        item.SubItems.Add(String.Format("{0:c}", 0))

                    End If

                    item.SubItems.Add(String.Format("{0:c}", _
                    CDec(item.SubItems(1).Text) + CDec(item.SubItems(2).Text)))


                Case "Cheque"
                    item.Text = "Cheque"
                    item.SubItems.Add(String.Format("{0:c}", CDec(txt_value.Text)))

                    If check_apply_surcharge.Checked Then
                        If ds.Tables("settings").Rows(0).Item("surcharge_cheques") >= 100 Then
                            item.SubItems.Add(String.Format("{0:c}", CDec(ds.Tables("settings").Rows(0).Item("surcharge_cheques") - 100) / 100))
                        Else
                            item.SubItems.Add(String.Format("{0:c}", _
                            CDec(txt_value.Text) * ds.Tables("settings").Rows(0).Item("surcharge_cheques") / 100))
                        End If
                    Else
                        item.SubItems.Add(String.Format("{0:c}", 0))
                    End If
                    item.SubItems.Add(String.Format("{0:c}", _
                    CDec(item.SubItems(1).Text) + CDec(item.SubItems(2).Text)))

                Case "Credit Card"

                    If IsNumeric(txt_cashback.Text) Then
                        CashBackValue = CDec(txt_cashback.Text)
                    Else
                        CashBackValue = 0
                    End If

                    'This works by taking the cashback amount and converting that to a CashBackValue - this
                    'value will either be added to the Main Amount, or Just set as the Main amount if the main amount
                    'is nothing.  The surcharge is calculated based on the total.. so if the cashback is changed, the
                    'add sub routine needs to be recalled to ensure the correct figures have.

                    item.Text = "Credit Card"

                    item.SubItems.Add(String.Format("{0:c}", (CDec(txt_value.Text) + CashBackValue)))
                    If check_apply_surcharge.Checked Then
                        If ds.Tables("settings").Rows(0).Item("surcharge_cards") >= 100 Then
                            item.SubItems.Add(String.Format("{0:c}", CDec(ds.Tables("settings").Rows(0).Item("surcharge_cards") - 100) / 100))
                        Else
                            item.SubItems.Add(String.Format("{0:c}", _
                            (CDec(txt_value.Text) + CashBackValue) * ds.Tables("settings").Rows(0).Item("surcharge_cards") / 100))
                        End If
                    Else
                        item.SubItems.Add(String.Format("{0:c}", 0))
                    End If

                    item.SubItems.Add(String.Format("{0:c}", CDec(item.SubItems(1).Text) + CDec(item.SubItems(2).Text)))

                Case "Debit Card"

                    If IsNumeric(txt_cashback.Text) Then
                        CashBackValue = CDec(txt_cashback.Text)
                    Else
                        CashBackValue = 0
                    End If

                    item.Text = "Debit Card"
                    item.SubItems.Add(String.Format("{0:c}", (CDec(txt_value.Text) + CashBackValue)))
                    If check_apply_surcharge.Checked Then
                        If ds.Tables("settings").Rows(0).Item("surcharge_debitcards") >= 100 Then
                            item.SubItems.Add(String.Format("{0:c}", CDec(ds.Tables("settings").Rows(0).Item("surcharge_debitcards") - 100) / 100))
                        Else
                            item.SubItems.Add(String.Format("{0:c}", (CDec(txt_value.Text) + CashBackValue) * ds.Tables("settings").Rows(0).Item("surcharge_debitcards") / 100))
                        End If
                    Else
                        item.SubItems.Add(String.Format("{0:c}", 0))
                    End If

                    item.SubItems.Add(String.Format("{0:c}", CDec(item.SubItems(1).Text) + CDec(item.SubItems(2).Text)))

                Case "Account"

                    If Not account_selected Then
                        MsgBox("There is no customer account selected for this payment!", MsgBoxStyle.Information)
                        ' Exiting here skips the clean-up at the end, so the details stay open for
                        ' correction and the type buttons stay as they were.
                        Exit Sub
                    End If

                    'Now a real nasty bit of work is involved here, as we need to make sure that this payment will not
                    'exceed the credit limit set for the customer..

                    'It isn't just the one payment - there maybe several account payments,, but we don't want the total
                    'payment to exceed the total credit limit either (which is set at single transaction level)

                    'Also need to check whether account is blocked..

                    'First we'll test to see transaction against credit limit..

                    If selected_account.Item("customer_credit_limit") > 0 And Convert.ToDouble(account_balance) + CDbl(txt_value.Text) > selected_account.Item("customer_credit_limit") And Not terminal_screen.IsAccountPayment Then
                        MsgBox("This transaction would exceed this customers credit limit! (Credit limit set at " & String.Format("{0:c}", selected_account.Item("customer_credit_limit")) & ")", MsgBoxStyle.Information)
                        Exit Sub
                    End If


                    'now we'll test for a blocked account.

                    If selected_account.Item("customer_blocked") = True Then
                        MsgBox("This customer's account has been blocked!  No credit can be given at this time.", MsgBoxStyle.Information)
                        Exit Sub
                    End If

                    'Probably best to update total here to the Payment amount here.  That way, on an account payment, the customer is taking off all of the ballance.. and then change is only given for Overpayment..

                    If terminal_screen.lab_mode.Text = "Acc Payment" Then

                        'alternate version:  Just setting the Account Payment total to the value of the "order total + overpayment"
                        txt_total.Text = String.Format("{0:c}", CDec(txt_value.Text))


                        ' trans_total on the main screen is kept in step with the new total before
                        ' the change is worked out.
                        terminal_screen.trans_total = CDec(txt_total.Text)
                        CalculateChange()

                        'Don't actually want to add this to the payments list, because, the original value of the account (which is the over payment) isn't displayed!

                    Else
                        item.Text = "Account"
                        item.SubItems.Add(String.Format("{0:c}", CDec(txt_value.Text)))
                        item.SubItems.Add(String.Format("{0:c}", 0)) 'no surcharge for this payment type!
                        item.SubItems.Add(String.Format("{0:c}", CDec(item.SubItems(1).Text) + CDec(item.SubItems(2).Text)))

                        'Quickly setting the check_discounts value here rather than calculating it on addings
                        'as it is required for importing transactions,. etc.

                        If check_apply_discount.Visible And check_apply_discount.Checked Then
                            discount_applies = True
                        Else
                            discount_applies = False
                        End If

                        ' The account id is carried on the row's Tag and not in any visible
                        ' column.
                        item.Tag = txt_acc_id.Text

                    End If


                Case "Part-Ex"


                    'This will only ever be the payee side of a part-ex!

                    item.Text = "Part-Ex"
                    item.SubItems.Add(String.Format("{0:c}", CDec(txt_value.Text)))
                    item.SubItems.Add(String.Format("{0:c}", _
                                        0)) 'no surcharge for this payment type!
                    item.SubItems.Add(String.Format("{0:c}", _
                    CDec(item.SubItems(1).Text) + CDec(item.SubItems(2).Text)))

                ' The entered type is compared at run time with the configured name. This case is
                ' tested after the fixed names, so a custom name equal to one of them never
                ' reaches this branch.
                Case ds.Tables("settings").Rows(0)("custom_pay_name_1")

                    item.Text = ds.Tables("settings").Rows(0)("custom_pay_name_1")
                    item.SubItems.Add(String.Format("{0:c}", CDec(txt_value.Text)))
                    item.SubItems.Add(String.Format("{0:c}", _
                                        0)) 'no surcharge for this payment type!
                    item.SubItems.Add(String.Format("{0:c}", _
                    CDec(item.SubItems(1).Text) + CDec(item.SubItems(2).Text)))
            End Select

            ' This matches the account payment branch above, which leaves the item empty. Adding
            ' it would put a blank row in the list.
            If Not (terminal_screen.lab_mode.Text = "Acc Payment" And txt_type.Text = "Account") Then
                lv_payments.Items.Add(item)
            End If

        End If

        DisableDetails()
        EnableTypeButtons()
        ' Tendered must be recalculated before the coverage test below reads it. EnableTypeButtons
        ' runs first so that the test can switch the buttons off again once the total is covered.
        CalculateTendered()
        AdjustTotals()

        ' A sale is covered once tendered reaches the total. A refund total is negative, so it is
        ' covered once tendered is at or below it. With a total of -20.00, tendered -20.00 is
        ' covered and tendered -15.00 is not.
        If CDec(txt_total.Text) >= 0 Then
            If CDec(txt_tendered.Text) >= CDec(txt_total.Text) Then
                DisableTypeButtons()
                lab_instructions.Text = "The sale total has now been covered by the selected payment(s). To finish press the 'Complete Sale' button."
            End If
        Else

            If CDec(txt_total.Text) >= CDec(txt_tendered.Text) Then
                DisableTypeButtons()
                lab_instructions.Text = "The refund total has now been covered by the selected payment(s). To finish press the 'Complete Sale' button."
            End If

        End If


    End Sub

    Private Sub txt_value_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_value.Enter
        ' Records which box the keypad writes into.
        focused_box = txt_value
        txt_value.BackColor = Color.Yellow
        EnableKeypad()

        ' In account payment mode the Account value is a credit to the account, not a payment
        ' towards a sale.
        If terminal_screen.lab_mode.Text = "Acc Payment" And txt_type.Text = "Account" Then
            lab_instructions.Text = "Please enter the value to credit to this account.  Press 'Add' when completed."
        ElseIf lv_payments.SelectedItems.Count > 0 Then
            lab_instructions.Text = "Use the details panel to edit the parameters of this payment."
        Else
            lab_instructions.Text = "Please enter the value of this new payment."
        End If
    End Sub
    Private Sub txt_value_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_value.Leave

        txt_value.BackColor = Color.White

    End Sub

    Private Sub txt_value_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_value.TextChanged

        ' Keeps at most two decimal places. In "12.345" the point is at index 2 and the length is
        ' 6, so 4 characters run from the point and one is removed, giving "12.34". Setting Text
        ' raises this event again, which then finds 3 and stops.
        If txt_value.Text.Contains(".") Then
            Dim index As Integer = txt_value.Text.IndexOf(".")
            Dim number_of_digits As Integer = txt_value.Text.Length - index
            If number_of_digits > 3 Then
                txt_value.Text = txt_value.Text.Remove(index + 3, txt_value.Text.Length - index - 3)
            End If

            ' Save is enabled only while the text contains a point, so a whole number such as "12"
            ' cannot be saved until a point is typed.
            btn_save.Enabled = True

            If account_selected = True And txt_type.Text = "Account" Then
                ShowBalance()
            End If

        Else
            btn_save.Enabled = False
            ' The balance is also refreshed when the box is emptied, so clearing the value updates
            ' it.
            If account_selected = True And txt_type.Text = "Account" And String.IsNullOrEmpty(txt_value.Text) Then
                ShowBalance()
            End If

        End If

    End Sub
End Class
