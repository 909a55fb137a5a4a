' Records a finished sale or account payment as one new row in the transactions table, then runs
' each entered tender through its own handler. ProcessTransaction builds a pipe-and-comma item
' string from the checkout table and a Name=value payment string from the lv_payments list.
' Outside training mode it writes the row with retries, reads the new ID back by station and saves
' it to My.Settings. It then dispatches each payment line in list order. While building the
' payment string it fills fields such as CashValue, which the handlers like ProcessCash read
' later, so those handlers depend on ProcessTransaction running first. ProcessCash opens the
' drawer, waits for the drawer to close or for the confirm button, and on the last payment prints
' the receipt and updates stock and the float.
Imports DalvoRia.terminal_screen
Imports System.ComponentModel
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.io
Imports System.IO.StringReader
Imports System.io.Ports
Imports System.text

Partial Public Class MultiTender
    Inherits System.Windows.Forms.Form

    ' ================================================
    ' TRANSACTION PROCESSING
    ' ================================================
    Private Sub ProcessTransaction()
        terminal_screen.WriteSysLog("<PS> Begin ProcessTransaction...")
        btn_reject.Enabled = False
        ' Button state is requested through TransactionWorker progress reports carrying string
        ' tags rather than being set here; the handler that reads the tags decides what each one
        ' does.
        TransactionWorker.ReportProgress(0, "BUTTON_PROCESSING")

        ' Open ODB connection
        sql = "SELECT TOP 1 * FROM transactions"
        ' The TOP 1 query gives the adapter a select command from which the command builder made
        ' below derives its INSERT. Filling loads one existing row as Unchanged, so Update only
        ' inserts the row added later.
        da_transactions = New System.Data.OleDb.OleDbDataAdapter(sql, con)
        If ds.Tables.Contains("transactions") Then ds.Tables("transactions").Rows.Clear()
        da_transactions.Fill(ds, "transactions")
        row = ds.Tables("transactions").NewRow
        ' Load in all values regardless of whether payment method is selected
        row("transaction_cost") = trans_cost
        ' On a VAT-inclusive till the VAT content is removed from profit. Example: VatTotal 12,
        ' NonVatTotal 3, VatContent 2, cost 8 gives profit 5 inclusive, or 7 otherwise.
        If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then
            row("transaction_profit") = VatTotal + NonVatTotal - VatContent - trans_cost
        Else
            row("transaction_profit") = VatTotal + NonVatTotal - trans_cost
        End If

        If IsAccountPayment = True Then
            ' An account payment is stored as one pseudo-item with the same ten pipe-separated
            ' positions as a sale line. Its amount is tendered minus change, so 50 tendered with 0
            ' change shows "(50)".
            item_string = "ACC_PAYMENT|" & _
                          "Payment to account " & selected_account.Item("customer_acc_number") & _
                          " (" & CDbl(txt_tendered.Text) - CDbl(txt_change.Text) & ")." & _
                          "||1|0.00|0.00|0|1|0"
        Else
            item_string = ""
            ' Each checkout row becomes ten pipe-separated fields, with line_total at two decimals
            ' and vat_rate at one. Rows are joined by commas, and no comma follows the last row.
            For i = 0 To checkout.Rows.Count - 1
                item_string = item_string & checkout.Rows(i).Item("code") & "|" & _
                              checkout.Rows(i).Item("description") & "|" & _
                              checkout.Rows(i).Item("discount_text") & "|" & _
                              checkout.Rows(i).Item("quantity") & "|" & _
                              checkout.Rows(i).Item("retail") & "|" & _
                                String.Format("{0:f}", Val(checkout.Rows(i).Item("line_total"))) & "|" & _
                                String.Format("{0:f1}", Val(checkout.Rows(i).Item("vat_rate"))) & "|" & _
                              checkout.Rows(i).Item("measure") & "|" & _
                              checkout.Rows(i).Item("discount_value") & "|" & _
                              checkout.Rows(i).Item("line_note")
                If i <> checkout.Rows.Count - 1 Then
                    item_string = item_string & ","
                End If
                ' A line with cost -1 overwrites the transaction's profit and cost with -999999.
                ' Later lines cannot undo this, because nothing here sets them back.
                If checkout.Rows(i).Item("cost") = -1 Then
                    row("transaction_profit") = -999999
                    row("transaction_cost") = -999999
                End If
            Next
        End If
        payment_string = ""
        ' Each recognised tender adds a "Name=value," pair and stores its amount in a field that
        ' its Process handler reads later. A repeated tender name overwrites the field with the
        ' later amount, but both pairs stay in the string. Lines whose text matches no case are
        ' left out.
        For Each li As ListViewItem In lv_payments.Items
            Dim PaymentLine As String = li.Text
            Select Case PaymentLine
                Case "Cash"
                    CashValue = CDec(li.SubItems(3).Text)
                    payment_string = payment_string & "Cash=" & CashValue & ","
                Case "Cheque"
                    ChequeValue = CDec(li.SubItems(3).Text)
                    payment_string = payment_string & "Cheque=" & ChequeValue & ","
                Case "Credit Card"
                    CreditCardValue = CDec(li.SubItems(3).Text)
                    payment_string = payment_string & "Credit Card=" & CreditCardValue & ","
                Case "Debit Card"
                    DebitCardValue = CDec(li.SubItems(3).Text)
                    payment_string = payment_string & "Debit Card=" & DebitCardValue & ","
                Case "Account"
                    AccountValue = CDec(li.SubItems(3).Text)
                    payment_string = payment_string & "Account=" & AccountValue & ","
                    ' An Account tender clears AssignToAccount, so ReferenceToAccount is not
                    ' called after the write.
                    AssignToAccount = False
                Case "Part-Ex"
                    PartExValue = CDec(li.SubItems(3).Text)
                    payment_string = payment_string & "Part-Ex=" & PartExValue & ","
                ' The custom tender is matched by the name set in settings but is always recorded
                ' under the fixed key "Custom".
                Case ds.Tables("settings").Rows(0).Item("custom_pay_name_1")
                    CustomValue = CDec(li.SubItems(3).Text)
                    payment_string = payment_string & "Custom=" & CustomValue & ","
            End Select
        Next
        ' Change is appended last and without a trailing comma, which closes the comma-separated
        ' list.
        payment_string = payment_string & "Change=" & CDec(txt_change.Text)
        If IsAccountPayment = True Then
            ' For account payments a negative Account entry for the amount paid is added, e.g. 50
            ' tendered and 0 change gives "Account=-50.00".
            payment_string = payment_string & "," & "Account=" & String.Format("{0:f}", -(CDbl(txt_tendered.Text) - CDbl(txt_change.Text)))
        End If

        row("transaction_items") = item_string
        row("transaction_time") = Now
        row("transaction_vat") = VatTotal
        row("transaction_nonvat") = NonVatTotal
        row("transaction_station") = ds.Tables("settings").Rows(0).Item("station_number")
        row("transaction_discount") = DiscountPercentage
        row("transaction_charge") = SurchargePercentage
        row("transaction_payment_type") = payment_string
        row("transaction_discount_value") = DiscountAmount
        row("transaction_charge_value") = SurchargeAmount
        row("transaction_vat_value") = VatContent
        row("transaction_custom_1") = CustomText1
        row("transaction_custom_2") = CustomText2
        row("transaction_custom_3") = CustomText3
        ' When no user is logged in, the user column holds the string "-1".
        If logged_in > -1 Then
            row("transaction_user") = terminal_screen.selected_user(0).Item("user_display_name")
        Else
            row("transaction_user") = "-1"
        End If
        ' The customer saved in My.Settings is only persisted by the Save call after the database
        ' work.
        If account_selected = True Then
            My.Settings.last_transaction_customer = selected_account.Item("customer_id")
            row("transaction_customer") = selected_account.Item("customer_id")
        Else
            My.Settings.last_transaction_customer = -1
            row("transaction_customer") = -1
        End If
        ' The command builder has to be attached to da_transactions before Update so that the
        ' adapter can generate its INSERT.
        Dim cb As New OleDb.OleDbCommandBuilder(da_transactions)
        ds.Tables("transactions").Rows.Add(row)
        ' Write transaction data to the DB.
        If training_mode = False Then
            ' Makes up to six write attempts, with the counter running from 5 to 0 and 300 ms
            ' between tries. The log shows the retries left. A final failure shows the error and
            ' leaves the sub, which skips the settings save, the tender handlers and the worker
            ' Dispose.
            Dim CycleCount As Integer = 5
            Do While CycleCount >= 0
                Try
                    da_transactions.Update(ds, "transactions")
                    terminal_screen.WriteSysLog("<PS> Write trans record (Retry = " & CycleCount & ")")
                    Exit Do
                Catch ex As Exception
                    If CycleCount > 0 Then
                        CycleCount = CycleCount - 1
                        Thread.Sleep(300)
                    Else
                        MsgBox("Transaction write failed with the following error!" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End Try
            Loop

            ' Obtain the transaction's unique ID
            Dim ReadbackCycleCount As Integer = 5
            Do While ReadbackCycleCount >= 0
                Try
                    ' The new ID is found by taking the newest row for this station among IDs
                    ' above Max minus 3. With Max = 120 that is IDs 118 to 120. If other stations
                    ' wrote enough rows to push this one out of that window, no row is returned
                    ' and the check below reports it.
                    sql = "SELECT TOP 1 * FROM transactions WHERE " & _
                          "transaction_id > ((SELECT Max(transaction_id) FROM transactions) -3) AND " & _
                          "transaction_station = ?" & _
                          " ORDER BY transaction_id DESC"
                    da_void = New System.Data.OleDb.OleDbDataAdapter(sql, con)
                    da_void.SelectCommand.Parameters.AddWithValue("@station", ds.Tables("settings").Rows(0).Item("station_number"))
                    If ds.Tables.Contains("last_transaction_written") Then ds.Tables("last_transaction_written").Rows.Clear()
                    da_void.Fill(ds, "last_transaction_written")
                    terminal_screen.WriteSysLog("<PS> ID readback (Retry = " & ReadbackCycleCount & ")")
                    Exit Do
                Catch ex As Exception
                    If ReadbackCycleCount > 0 Then
                        ReadbackCycleCount = ReadbackCycleCount - 1
                        Thread.Sleep(300)
                    Else
                        MsgBox("Transaction ID readback failed with the following error!" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End Try
            Loop

            ' TOP 1 means the table holds at most one row here, so any count other than 1 means
            ' the row was not found.
            If ds.Tables("last_transaction_written").Rows.Count = 1 Then
                ThisTransactionID = ds.Tables("last_transaction_written").Rows(0).Item("transaction_id")
                terminal_screen.WriteSysLog("<PS> ThisTransactionID: " & ThisTransactionID)
            Else
                MsgBox("Transaction ID readback failed! Data table holds " & ds.Tables("last_transaction_written").Rows.Count & " rows.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' last_transaction_id stores the marker -77 for an account payment, -66 in training
            ' mode, and the real ID otherwise.
            If IsAccountPayment = True Then
                My.Settings.last_transaction_id = -77
            Else
                My.Settings.last_transaction_id = ThisTransactionID
            End If
            ' After ProcessAccPayment, AssignToAccount is cleared so ReferenceToAccount does not
            ' also run for the same payment.
            If IsAccountPayment = True Then
                ProcessAccPayment()
                AssignToAccount = False
            End If
            If AssignToAccount = True Then
                ReferenceToAccount()
            End If
        Else
            ' Training mode writes nothing to the database, reads back no ID and runs no account
            ' handling; it only stores the marker value.
            If training_mode = True Then
                My.Settings.last_transaction_id = -66
            End If
        End If

        My.Settings.Save()
        TransactionWorker.ReportProgress(0, "BUTTON_COMPLETE")
        ' TransactionFinalised starts False here. ProcessCash sets it on the last payment, and the
        ' zero-tender branch below sets it directly.
        TransactionFinalised = False
        My.Settings.last_transaction_eft = False

        ' With nothing tendered the transaction is finalised at once. Otherwise each payment line
        ' goes to its handler in list order, and only the final list item gets IsLast = True. A
        ' card handler that returns False stops the remaining tenders.
        If CDec(txt_tendered.Text) <> 0 Then
            For Each li As ListViewItem In lv_payments.Items
                Dim IsLast As Boolean = False
                If li.Index = lv_payments.Items.Count - 1 Then IsLast = True
                Dim PaymentLine As String = li.Text
                Select Case PaymentLine
                    Case "Cash"
                        ProcessCash(IsLast)
                    Case "Cheque"
                        ProcessCheque(IsLast)
                    Case "Credit Card"
                        If ProcessCreditCard(IsLast) = False Then Exit For
                    Case "Debit Card"
                        If ProcessDebitCard(IsLast) = False Then Exit For
                    Case "Account"
                        ProcessAccount(IsLast)
                    Case "Part-Ex"
                        ProcessPartEx(IsLast)
                    Case ds.Tables("settings").Rows(0).Item("custom_pay_name_1")
                        ProcessCustom(IsLast)
                End Select
            Next
        Else
            FinaliseTransaction()
            TransactionFinalised = True
        End If

        ' Reached only when no earlier Exit Sub fired. Those early exits leave the worker
        ' undisposed.
        TransactionWorker.Dispose()

    End Sub

#Region "Process Payment"

    ''' <summary>
    ''' Does nothing when CashValue is zero. The Cash row turns green while it is handled and is
    ''' reset at the end. The drawer path is taken when a serial drawer has both its
    ''' cash_drawer_enable and rs232_enable flags set, or when opos_drawer_enable is set. It waits
    ''' for the drawer if it is monitored and for the confirm button otherwise. On the last payment,
    ''' the float receives cash minus change, e.g. 20 cash and 3.50 change adds 16.50.
    ''' </summary>
    Private Sub ProcessCash(ByVal LastPayment As Boolean)
        If CashValue <> 0 Then
            terminal_screen.WriteSysLog("<PS> Begin ProcessCash (" & CashValue & ")")
            lv_payments.FindItemWithText("Cash").BackColor = Color.MediumSeaGreen
            ' The receipt prints before the drawer kick, and only when cash is the final tender.
            If LastPayment = True Then
                TransactionFinalised = True
                PrintTransactionReceipt()
            End If
            HighlightChange()
            If ds.Tables("settings").Rows(0).Item("display_enable") = True And CDbl(txt_change.Text) >= 0 Then
                TransactionWorker.ReportProgress(0, "VFD CHANGE")
            End If
            If (ds.Tables("settings").Rows(0).Item("cash_drawer_enable") = True And _
                ds.Tables("settings").Rows(0).Item("rs232_enable") = True) Or _
                    (ds.Tables("settings").Rows(0).Item("opos_drawer_enable") = True) Then
                TransactionWorker.ReportProgress(0, "KICK DRAWER")
                If LastPayment = True Then
                    ' Stock is adjusted only on the last payment, outside training mode and not
                    ' for account payments.
                    If training_mode = False And IsAccountPayment = False Then AmmendStockLevels()
                    UpdateFloat(CashValue - CDec(txt_change.Text))
                End If
                If ds.Tables("settings").Rows(0).Item("cash_drawer_monitor") = True Or _
                        terminal_screen.timer_opos_drawer.Enabled = True Then
                    If CashValue >= 0 Then
                        lab_instructions.Text = "Please take cash value of " & _
                                                String.Format("{0:c}", CashValue) & _
                                                ", give change value (shown above) and close the cash drawer when ready."
                    Else
                        lab_instructions.Text = "Please refund cash value of " & _
                                                String.Format("{0:c}", Math.Abs(CashValue)) & _
                                                " and close the cash drawer when ready."
                    End If
                    ' Polls up to 15 times at 500 ms, about 7.5 s, for the drawer to report
                    ' "Open". Once it is open, it polls every 200 ms until it closes, then stops.
                    ' If the drawer is never seen open, a warning appears after the last poll and
                    ' processing continues.
                    For i = 0 To 14 Step 1
                        If terminal_screen.DrawerStatus = "Open" Then
                            Do While terminal_screen.DrawerStatus = "Open"
                                Thread.Sleep(200)
                            Loop
                            Exit For
                        Else
                            Thread.Sleep(500)
                            If i = 14 Then
                                MsgBox("Cash drawer was not detected open when expected!", MsgBoxStyle.Exclamation)
                            End If
                        End If
                    Next
                Else
                    If CashValue >= 0 Then
                        lab_instructions.Text = "Please take cash value of " & _
                                                String.Format("{0:c}", CashValue) & _
                                                ", give change value (shown above) and press 'Complete Sale' when ready."
                    Else
                        lab_instructions.Text = "Please refund cash value of " & _
                                                String.Format("{0:c}", Math.Abs(CashValue)) & _
                                                " and press 'Complete Sale' when ready."
                    End If
                    ' Waits for the confirm button to be pressed and then released, so one press
                    ' completes the step. These loops block the calling thread until the button
                    ' changes.
                    Thread.Sleep(500)
                    Do While btn_confirm.Pressed = False
                        Thread.Sleep(50)
                    Loop
                    Do While btn_confirm.Pressed = True
                        Thread.Sleep(50)
                    Loop
                End If
            Else
                If CashValue >= 0 Then
                    lab_instructions.Text = "Please take cash value of " & _
                                            String.Format("{0:c}", CashValue) & _
                                            ", give change value (shown above) and press 'Complete Sale' when ready."
                Else
                    lab_instructions.Text = "Please refund cash value of " & _
                                            String.Format("{0:c}", Math.Abs(CashValue)) & _
                                            " and press 'Complete Sale' when ready."
                End If
                ' Without a drawer, stock and float are updated before waiting for confirmation,
                ' while the drawer path updates them right after the kick.
                If LastPayment = True Then
                    If training_mode = False And IsAccountPayment = False Then AmmendStockLevels()
                    UpdateFloat(CashValue - CDec(txt_change.Text))
                End If
                Thread.Sleep(500)
                Do While btn_confirm.Pressed = False
                    Thread.Sleep(50)
                Loop
                Do While btn_confirm.Pressed = True
                    Thread.Sleep(50)
                Loop
            End If
            ' Restores the Cash row colour once the drawer has closed or the sale has been
            ' confirmed.
            lv_payments.FindItemWithText("Cash").BackColor = Color.SteelBlue
        End If
    End Sub

#End Region

End Class
