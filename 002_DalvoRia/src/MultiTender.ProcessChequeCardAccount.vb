' Settles the cheque, credit card, debit card and account parts of a multi-tender sale on the
' MultiTender form. Each handler does nothing when its amount is zero. While it works it colours
' its row in lv_payments MediumSeaGreen, and sets it back to SteelBlue when done. On the last
' payment each handler marks the transaction finalised, prints the receipt and amends stock
' levels. All of them read hardware options from row 0 of the "settings" table and send display,
' drawer and EFT requests as strings through TransactionWorker.ReportProgress. They block the
' calling thread with Thread.Sleep polling until the cash drawer closes or btn_confirm is pressed
' and released.
Imports Microsoft.PointOfService
Imports System.IO.Ports
Imports Tamir.SharpSSH
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Threading
Partial Public Class MultiTender
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the cheque amount, where a negative ChequeValue means a refund by cheque (only the
    ''' wording changes, through Math.Abs). Unlike the card handlers, it also takes the change shown
    ''' in txt_change out of the float on the last payment.
    ''' </summary>
    Private Sub ProcessCheque(ByVal LastPayment As Boolean)
        If Not ChequeValue = 0 Then
            terminal_screen.WriteSysLog("<PS> Begin ProcessCheque (" & ChequeValue & ")")
            ' Green marks the tender in progress; it goes back to SteelBlue on every path that
            ' leaves this method.
            lv_payments.FindItemWithText("Cheque").BackColor = Color.MediumSeaGreen
            ' The receipt is printed before the drawer opens or any wait starts, so the customer
            ' copy is ready while the operator hands over change.
            If LastPayment Then
                TransactionFinalised = True
                PrintTransactionReceipt()
            End If
            HighlightChange()
            ' Change goes to the customer display only when it is not negative; txt_change.Text is
            ' compared with a number by implicit conversion, so it must hold a numeric string.
            If ds.Tables("settings").Rows(0).Item("display_enable") = True And txt_change.Text >= 0 Then
                TransactionWorker.ReportProgress(0, "VFD CHANGE")
            End If
            ' A drawer counts as present when the serial drawer is enabled together with RS-232,
            ' or when the OPOS drawer is enabled.
            If (ds.Tables("settings").Rows(0).Item("cash_drawer_enable") = True And ds.Tables("settings").Rows(0).Item("rs232_enable") = True) Or ds.Tables("settings").Rows(0).Item("opos_drawer_enable") = True Then
                TransactionWorker.ReportProgress(0, "KICK DRAWER")
                If LastPayment Then
                    ' Stock is only adjusted for real sales: training mode and account payments
                    ' leave stock levels untouched.
                    If Not terminal_screen.training_mode And Not terminal_screen.IsAccountPayment Then
                        AmmendStockLevels()
                    End If
                    ' Change leaves the drawer, so the float gets its negative: change of 2.50
                    ' becomes UpdateFloat(-2.50).
                    UpdateFloat(-CDec(txt_change.Text))
                End If
                ' The drawer state can be watched either through the monitor setting or while the
                ' OPOS drawer timer is running; otherwise the operator must confirm by button.
                If (ds.Tables("settings").Rows(0).Item("cash_drawer_monitor") = True Or My.Forms.terminal_screen.timer_opos_drawer.Enabled = True) Then
                    If ChequeValue >= 0 Then
                        lab_instructions.Text = "Please take cheque for value of " & String.Format("{0:c}", ChequeValue) & ", give change value (shown above) and close the cash drawer when ready."
                    Else
                        lab_instructions.Text = "Please refund by cheque of value " & String.Format("{0:c}", Math.Abs(ChequeValue)) & ", and close the cash drawer when ready."

                    End If
                    ' Up to 15 checks 500 ms apart give the drawer about 7.5 seconds to be
                    ' reported "Open". Once it is open, the loop polls every 200 ms until the
                    ' status changes, then stops early. If it is never seen open, a warning
                    ' appears after the last check and processing continues.
                    For i = 0 To 14
                        If terminal_screen.DrawerStatus = "Open" Then
                            While terminal_screen.DrawerStatus = "Open"
                                Thread.Sleep(200)

                            End While
                            lv_payments.FindItemWithText("Cheque").BackColor = Color.SteelBlue
                            Exit For
                        Else
                            Thread.Sleep(500)
                            If i = 14 Then
                                MsgBox("Cash drawer was not detected open when expected!", MsgBoxStyle.Exclamation)
                            End If
                        End If
                    Next
                Else
                    If ChequeValue >= 0 Then
                        lab_instructions.Text = "Please take cheque for value of " & String.Format("{0:c}", ChequeValue) & ", give change value (shown above) and press 'Complete Sale' when ready."
                    Else
                        lab_instructions.Text = "Please refund by cheque of value " & String.Format("{0:c}", Math.Abs(ChequeValue)) & ", and press 'Complete Sale' when ready."

                    End If
                    ' The short pause comes first. Then the code waits for the press and for the
                    ' release, so one press is used up whole and a held button cannot also satisfy
                    ' a later wait.
                    Threading.Thread.Sleep(500)
                    Do Until btn_confirm.Pressed = True
                        Threading.Thread.Sleep(50)
                    Loop
                    Do Until btn_confirm.Pressed = False
                        Threading.Thread.Sleep(50)
                    Loop

                End If
            Else
                ' This branch has no drawer, so only the button confirms the tender. Stock and
                ' float are still updated before the wait, as in the drawer branch.
                If ChequeValue >= 0 Then
                    lab_instructions.Text = "Please take cheque for value of " & String.Format("{0:c}", ChequeValue) & ", give change value (shown above) and press 'Complete Sale' when ready."
                Else
                    lab_instructions.Text = "Please refund by cheque of value " & String.Format("{0:c}", Math.Abs(ChequeValue)) & ", and press 'Complete Sale' when ready."

                End If
                If LastPayment Then
                    If Not terminal_screen.training_mode And Not terminal_screen.IsAccountPayment Then
                        AmmendStockLevels()
                    End If
                    UpdateFloat(-CDec(txt_change.Text))
                End If
                Threading.Thread.Sleep(500)
                Do Until btn_confirm.Pressed = True
                    Threading.Thread.Sleep(50)
                Loop
                Do Until btn_confirm.Pressed = False
                    Threading.Thread.Sleep(50)
                Loop

            End If
            ' Resets the row colour for every branch, including the ones that already reset it.
            lv_payments.FindItemWithText("Cheque").BackColor = Color.SteelBlue
        End If
    End Sub
    ''' <summary>
    ''' Returns True once the card tender is complete and False when the EFT terminal declines,
    ''' declines with capture, cancels, or PerformSale fails. A zero amount runs no Return
    ''' statement, so the function gives the Boolean default, False.
    ''' </summary>
    Private Function ProcessCreditCard(ByVal LastPayment As Boolean) As Boolean
        If Not CreditCardValue = 0 Then
            terminal_screen.WriteSysLog("<PS> Begin ProcessCreditCard (" & CreditCardValue & ")")
            lv_payments.FindItemWithText("Credit Card").BackColor = Color.MediumSeaGreen
            If ds.Tables("settings").Rows(0).Item("display_enable") = True Then
                TransactionWorker.ReportProgress(0, "VFD CARD")
            End If
            ' With EFT enabled the terminal carries out the sale; otherwise the operator takes
            ' payment on a separate device and confirms with the button.
            If terminal_screen.eft_enable Then
                TransactionWorker.ReportProgress(0, "EFT_STARTED")

                ' PerformSale gets the transaction ID, the card amount, CashBackValue and the
                ' card-not-present check box. A True result means an outcome can be read from
                ' EFT.TransResult.
                If EFT.PerformSale(ThisTransactionID, CreditCardValue, CashBackValue, check_cnp.Checked) Then
                    ' The flag is saved to user settings as soon as the terminal returns a result,
                    ' before the outcome itself is checked.
                    My.Settings.last_transaction_eft = True
                    My.Settings.Save()
                    Select Case EFT.TransResult
                        Case "ACCEPTED"
                            TransactionWorker.ReportProgress(0, "EFT_ACCEPTED")
                            lv_payments.FindItemWithText("Credit Card").BackColor = Color.SteelBlue
                            If LastPayment Then
                                TransactionFinalised = True
                                PrintTransactionReceipt()

                            End If
                            ' Cash back is paid out of the drawer, so the float shrinks by it:
                            ' 10.00 cash back becomes UpdateFloat(-10.00).
                            If CashBackValue > 0 Then
                                UpdateFloat(-CashBackValue)
                            End If
                        ' Failed outcomes return before the receipt, stock and drawer steps, so
                        ' TransactionFinalised stays as it was.
                        Case "DECLINED"
                            TransactionWorker.ReportProgress(0, "EFT_DECLINED")
                            lv_payments.FindItemWithText("Credit Card").BackColor = Color.SteelBlue
                            Return False
                        Case "DECLINED_CAPTURE"
                            TransactionWorker.ReportProgress(0, "EFT_DECLINED_CAPTURE")
                            lv_payments.FindItemWithText("Credit Card").BackColor = Color.SteelBlue
                            Return False
                        Case "CANCELLED"
                            TransactionWorker.ReportProgress(0, "EFT_CANCELLED")
                            lv_payments.FindItemWithText("Credit Card").BackColor = Color.SteelBlue
                            Return False
                    End Select
                Else
                    TransactionWorker.ReportProgress(0, "EFT_ERROR")
                    lv_payments.FindItemWithText("Credit Card").BackColor = Color.SteelBlue
                    Return False
                End If

            Else
                ' Manual path, where a negative amount is worded as a refund.
                If CreditCardValue >= 0 Then
                    lab_instructions.Text = "Please take credit card value of " & String.Format("{0:c}", CreditCardValue) & ".  Press 'Complete Sale' when ready."
                Else
                    lab_instructions.Text = "Please refund credit card value of " & String.Format("{0:c}", Math.Abs(CreditCardValue)) & ".  Press 'Complete Sale' when ready."
                End If
                Threading.Thread.Sleep(500)
                Do Until btn_confirm.Pressed = True
                    Threading.Thread.Sleep(50)
                Loop
                Do Until btn_confirm.Pressed = False
                    Threading.Thread.Sleep(50)
                Loop

                ' On the manual path the receipt prints only after the operator confirms, whereas
                ' the EFT path prints at acceptance.
                If LastPayment Then
                    TransactionFinalised = True
                    PrintTransactionReceipt()
                End If
            End If


            ' The drawer opens after a card payment only when card_payments_drawer is set, this is
            ' the last payment, and a drawer is configured (serial drawer with RS-232, or OPOS).
            If (ds.Tables("settings").Rows(0).Item("cash_drawer_enable") = True And ds.Tables("settings").Rows(0).Item("rs232_enable") = True And ds.Tables("settings").Rows(0).Item("card_payments_drawer") = True And LastPayment = True) Or (ds.Tables("settings").Rows(0).Item("opos_drawer_enable") = True And ds.Tables("settings").Rows(0).Item("card_payments_drawer") = True And LastPayment = True) Then

                TransactionWorker.ReportProgress(0, "KICK DRAWER")
                If LastPayment Then

                    ' Stock is amended on both sides of the drawer decision, so every completed
                    ' last card payment adjusts stock outside training mode and account payments.
                    If Not terminal_screen.training_mode And Not terminal_screen.IsAccountPayment Then
                        AmmendStockLevels()
                    End If
                End If
                ' The same 15 × 500 ms drawer wait as for cheques, but here a drawer that opens
                ' and closes returns True at once. If it never opens, the warning shows and the
                ' method falls through to Return True.
                If (ds.Tables("settings").Rows(0).Item("cash_drawer_monitor") = True Or My.Forms.terminal_screen.timer_opos_drawer.Enabled = True) Then
                    lab_instructions.Text = "The cash drawer has been opened for receipt storage.  Please close the cash drawer when ready."
                    For i = 0 To 14
                        If terminal_screen.DrawerStatus = "Open" Then
                            While terminal_screen.DrawerStatus = "Open"
                                Thread.Sleep(200)
                            End While
                            lv_payments.FindItemWithText("Credit Card").BackColor = Color.SteelBlue
                            Return True
                        Else
                            Thread.Sleep(500)
                            If i = 14 Then
                                MsgBox("Cash drawer was not detected open when expected!", MsgBoxStyle.Exclamation)
                                lv_payments.FindItemWithText("Credit Card").BackColor = Color.SteelBlue
                            End If
                        End If
                    Next
                Else
                    ' The drawer is open but not watched, so the operator's button press ends the
                    ' wait.
                    lab_instructions.Text = "The cash drawer has been opened for receipt storage.  Press 'Complete Sale' when ready."
                    Threading.Thread.Sleep(500)
                    Do Until btn_confirm.Pressed = True
                        Threading.Thread.Sleep(50)
                    Loop
                    Do Until btn_confirm.Pressed = False
                        Threading.Thread.Sleep(50)
                    Loop
                    lv_payments.FindItemWithText("Credit Card").BackColor = Color.SteelBlue
                    Return True
                End If
            Else
                ' With no drawer to open, the last payment only needs its stock adjustment here.
                If LastPayment Then

                    If Not terminal_screen.training_mode And Not terminal_screen.IsAccountPayment Then
                        AmmendStockLevels()
                    End If
                End If
            End If
            Return True
        Else

        End If
    End Function
    ''' <summary>
    ''' Mirrors the credit card handler for DebitCardValue and the "Debit Card" row, with the same
    ''' return values, including False for a zero amount. The same CashBackValue is sent to the
    ''' terminal and taken from the float.
    ''' </summary>
    Private Function ProcessDebitCard(ByVal LastPayment As Boolean) As Boolean
        If Not DebitCardValue = 0 Then
            terminal_screen.WriteSysLog("<PS> Begin ProcessDebitCard (" & DebitCardValue & ")")
            lv_payments.FindItemWithText("Debit Card").BackColor = Color.MediumSeaGreen
            If ds.Tables("settings").Rows(0).Item("display_enable") = True Then
                TransactionWorker.ReportProgress(0, "VFD CARD")
            End If
            If terminal_screen.eft_enable Then
                TransactionWorker.ReportProgress(0, "EFT_STARTED")

                ' The card-not-present check box applies to debit sales as well.
                If EFT.PerformSale(ThisTransactionID, DebitCardValue, CashBackValue, check_cnp.Checked) Then
                    My.Settings.last_transaction_eft = True
                    My.Settings.Save()
                    Select Case EFT.TransResult
                        Case "ACCEPTED"
                            TransactionWorker.ReportProgress(0, "EFT_ACCEPTED")
                            lv_payments.FindItemWithText("Debit Card").BackColor = Color.SteelBlue

                            If LastPayment Then
                                TransactionFinalised = True
                                PrintTransactionReceipt()

                            End If
                            If CashBackValue > 0 Then
                                UpdateFloat(-CashBackValue)
                            End If
                        Case "DECLINED"
                            TransactionWorker.ReportProgress(0, "EFT_DECLINED")
                            lv_payments.FindItemWithText("Debit Card").BackColor = Color.SteelBlue
                            Return False
                        Case "DECLINED_CAPTURE"
                            TransactionWorker.ReportProgress(0, "EFT_DECLINED_CAPTURE")
                            lv_payments.FindItemWithText("Debit Card").BackColor = Color.SteelBlue
                            Return False
                        Case "CANCELLED"

                            TransactionWorker.ReportProgress(0, "EFT_CANCELLED")
                            lv_payments.FindItemWithText("Debit Card").BackColor = Color.SteelBlue
                            Return False

                    End Select
                Else
                    TransactionWorker.ReportProgress(0, "EFT_ERROR")
                    lv_payments.FindItemWithText("Debit Card").BackColor = Color.SteelBlue
                    Return False
                End If


            Else
                If DebitCardValue >= 0 Then
                    lab_instructions.Text = "Please take debit card value of " & String.Format("{0:c}", DebitCardValue) & ".  Press 'Complete Sale' when ready."
                Else
                    lab_instructions.Text = "Please refund debit card value of " & String.Format("{0:c}", Math.Abs(DebitCardValue)) & ".  Press 'Complete Sale' when ready."
                End If
                Threading.Thread.Sleep(500)
                Do Until btn_confirm.Pressed = True
                    Threading.Thread.Sleep(50)
                Loop
                Do Until btn_confirm.Pressed = False
                    Threading.Thread.Sleep(50)
                Loop

                If LastPayment Then
                    TransactionFinalised = True
                    PrintTransactionReceipt()
                End If
            End If
            ' Same drawer condition as for credit cards: setting, last payment and a configured
            ' drawer must all hold.
            If (ds.Tables("settings").Rows(0).Item("cash_drawer_enable") = True And ds.Tables("settings").Rows(0).Item("rs232_enable") = True And ds.Tables("settings").Rows(0).Item("card_payments_drawer") = True And LastPayment = True) Or (ds.Tables("settings").Rows(0).Item("opos_drawer_enable") = True And ds.Tables("settings").Rows(0).Item("card_payments_drawer") = True And LastPayment = True) Then
                TransactionWorker.ReportProgress(0, "KICK DRAWER")
                If LastPayment Then
                    If Not terminal_screen.training_mode And Not terminal_screen.IsAccountPayment Then
                        AmmendStockLevels()
                    End If
                End If
                If (ds.Tables("settings").Rows(0).Item("cash_drawer_monitor") = True Or My.Forms.terminal_screen.timer_opos_drawer.Enabled = True) Then
                    lab_instructions.Text = "The cash drawer has been opened for receipt storage.  Please close the cash drawer when ready."
                    ' Only an open-then-closed drawer returns here. A drawer never seen open, and
                    ' the button branch, both fall through to the final colour reset and Return
                    ' True.
                    For i = 0 To 14
                        If terminal_screen.DrawerStatus = "Open" Then
                            While terminal_screen.DrawerStatus = "Open"
                                Thread.Sleep(200)

                            End While
                            lv_payments.FindItemWithText("Debit Card").BackColor = Color.SteelBlue

                            Return True
                        Else
                            Thread.Sleep(500)
                            If i = 14 Then
                                MsgBox("Cash drawer was not detected open when expected!", MsgBoxStyle.Exclamation)
                                lv_payments.FindItemWithText("Debit Card").BackColor = Color.SteelBlue
                            End If
                        End If
                    Next
                Else
                    lab_instructions.Text = "The cash drawer has been opened for receipt storage.  Press 'Complete Sale' when ready."
                    Threading.Thread.Sleep(500)
                    Do Until btn_confirm.Pressed = True
                        Threading.Thread.Sleep(50)
                    Loop
                    Do Until btn_confirm.Pressed = False
                        Threading.Thread.Sleep(50)
                    Loop
                End If
            Else
                If LastPayment Then

                    If Not terminal_screen.training_mode And Not terminal_screen.IsAccountPayment Then
                        AmmendStockLevels()
                    End If
                End If
            End If
            ' Shared exit for the paths that did not return inside the drawer wait.
            lv_payments.FindItemWithText("Debit Card").BackColor = Color.SteelBlue

            Return True
        Else

        End If
    End Function
    ''' <summary>
    ''' Charges or refunds the selected customer account by adding a ledger row to the "accounts"
    ''' table and writing it back through da_accounts. On the last payment the receipt is printed
    ''' before TransactionFinalised is set, the reverse of the other handlers.
    ''' </summary>
    Private Sub ProcessAccount(ByVal LastPayment As Boolean)
        If Not AccountValue = 0 Then
            terminal_screen.WriteSysLog("<PS> Begin ProcessAccount (" & AccountValue & ")")
            lv_payments.FindItemWithText("Account").BackColor = Color.MediumSeaGreen
            ' The receipt, finalising and stock step runs whether or not an account is selected;
            ' only the ledger row below depends on the selection.
            If LastPayment Then
                PrintTransactionReceipt()
                TransactionFinalised = True
                If Not terminal_screen.training_mode And Not terminal_screen.IsAccountPayment Then
                    AmmendStockLevels()
                End If
            End If
            If account_selected = True Then
                ' cb is never used again, but building an OleDbCommandBuilder over da_accounts
                ' lets the adapter generate the INSERT command that Update needs for the new row.
                Dim cb As System.Data.OleDb.OleDbCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(da_accounts)
                Dim dr1 As DataRow
                dr1 = ds.Tables("accounts").NewRow
                dr1.Item("customer_acc_number") = selected_account.Item("customer_acc_number")
                ' The sign picks the entry type: a negative amount is a credit (refund) and a
                ' positive one a debit (purchase).
                If AccountValue < 0 Then
                    dr1.Item("transaction_type") = "ACC CREDIT"
                    dr1.Item("transaction_text") = "Refund on account"
                Else
                    dr1.Item("transaction_type") = "ACC DEBIT"
                    dr1.Item("transaction_text") = "Purchase on account"
                End If

                ' The new running balance is the cached account_balance plus this amount: 50.00 +
                ' 20.00 = 70.00 for a purchase, and 50.00 + (-5.00) = 45.00 for a refund.
                dr1.Item("customer_balance") = account_balance + AccountValue
                dr1.Item("transaction_time") = Now
                dr1.Item("transaction_discount") = DiscountPercentage
                dr1.Item("transaction_charge") = SurchargePercentage
                dr1.Item("transaction_discount_value") = DiscountAmount
                dr1.Item("transaction_charge_value") = SurchargeAmount
                dr1.Item("transaction_value") = AccountValue
                ' The item and payment summaries built elsewhere on the form are stored as they
                ' are, alongside the discount, surcharge and VAT figures.
                dr1.Item("transaction_items") = item_string
                dr1.Item("transaction_payment_type") = payment_string
                dr1.Item("transaction_vat_value") = VatContent

                dr1.Item("transaction_pos_id") = ThisTransactionID
                ' The invoice number comes from the first row in table order whose invoice_number
                ' is not -1, plus one: rows holding -1, 1005, 1004 give 1006. Which invoice comes
                ' first depends on the order the rows were loaded in.
                If ds.Tables("accounts").Rows.Count > 0 Then

                    For i = 0 To ds.Tables("accounts").Rows.Count - 1
                        If Not ds.Tables("accounts").Rows(i).Item("invoice_number") = -1 Then
                            dr1.Item("invoice_number") = ds.Tables("accounts").Rows(i).Item("invoice_number") + 1
                            Exit For
                        End If

                        ' If the scan reaches the last row without finding a number, every row
                        ' holds -1, so numbering starts from the invoice_start setting.
                        If i = (ds.Tables("accounts").Rows.Count - 1) Then
                            dr1.Item("invoice_number") = ds.Tables("settings").Rows(0).Item("invoice_start")
                        End If
                    Next
                Else

                    ' An empty ledger also starts from invoice_start.
                    dr1.Item("invoice_number") = ds.Tables("settings").Rows(0).Item("invoice_start")

                End If

                ' The row goes into the in-memory table first. Update then sends the pending
                ' insert to the database, and if it throws, the exception leaves this method with
                ' the row already added to ds.
                ds.Tables("accounts").Rows.Add(dr1)

                da_accounts.Update(ds, "accounts")


            End If
            ' The colour resets even when no account was selected and no ledger row was written.
            lv_payments.FindItemWithText("Account").BackColor = Color.SteelBlue


        End If

    End Sub
End Class
