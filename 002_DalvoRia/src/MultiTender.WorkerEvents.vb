' Event handlers for the payment form, built around a transaction worker whose string progress
' messages drive receipts, the cash drawer, the customer display, card-payment status and
' reporting-sync labels on the UI thread. When the worker finishes, the form either resets the
' terminal screen for the next sale and closes, or, if the sale was not finalised, rewrites the
' stored transaction as VOID and removes any linked account record. PrintTransactionReceipt waits
' briefly for card receipts to print, then asks which receipt to produce and sends the choice back
' through ReportProgress. A test worker scripts a complete cash sale by simulating button presses
' and mouse clicks.
Imports System.IO
Imports System.Data.OleDb
Imports Microsoft.PointOfService
Imports System.Management
Imports System.Data.Odbc

Partial Public Class MultiTender
    Inherits System.Windows.Forms.Form

    'Sale transaction variables

    Private Sub TransactionWorker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles TransactionWorker.RunWorkerCompleted

        ' TransactionFinalised decides between two paths: reset the terminal for the next sale and
        ' close this form, or undo the records written for an unfinished payment.
        If TransactionFinalised = True Then
            btn_confirm.Text = "Please wait..."
            ' DoEvents lets the "Please wait..." caption repaint before the slower reset and
            ' database work below runs on the UI thread.
            Application.DoEvents()
            terminal_screen.Timer1.Enabled = True
            terminal_screen.txt_code.Clear()
            terminal_screen.txt_description.Clear()
            terminal_screen.txt_price.Clear()
            terminal_screen.txt_quantity.Clear()
            terminal_screen.checkout.Rows.Clear()
            terminal_screen.populate_list()
            terminal_screen.lab_mode.Text = "Sale"
            terminal_screen.IsAccountPayment = False
            terminal_screen.btn_sale_mode.Text = "Sale"
            terminal_screen.btn_sale_mode.BackColor = Color.DarkBlue

            'Radio mode - load new data for text box
            If ds.Tables("settings").Rows(0).Item("terminal_mode") = 1 Then
                ' In terminal mode 1 the terminal screen's list data is reloaded after each
                ' completed sale.
                terminal_screen.load_data()
            End If

            'Restore sale button
            If terminal_screen.btn_interrupt.Text = "Restore Sale" Then
                ' Clicking the button runs its own handler instead of repeating the restore logic
                ' here.
                terminal_screen.btn_interrupt.PerformClick()
            End If

            'Erase user's saved XML
            If terminal_screen.erase_xml = True Then
                ' Creating the command builder on da_users supplies the update command that
                ' da_users.Update needs, even though the variable is not used again.
                Dim create_user_command_builder As New OleDbCommandBuilder(da_users)
                selected_user(0).Item("part_save_xml") = Nothing

                da_users.Update(ds, "users")
                ' The flag is reset so the next sale does not clear the user's saved XML again.
                terminal_screen.erase_xml = False
            End If

            'Change display write mode automatically
            If ds.Tables("settings").Rows(0)("display_enable") = True Then
                terminal_screen.display_mode = "Standby"
                terminal_screen.write_display()
            End If

            'Check for a global discount
            If ds.Tables("settings").Rows(0)("long_discounts_enable") = False And terminal_screen.global_discount > 0 Then
                ' When long discounts are disabled, a global discount lasts for one sale only;
                ' when enabled, it carries into the next sale.
                terminal_screen.global_discount = 0
                terminal_screen.btn_discount.Text = "Apply Global Discount"
            End If

            ' Custom text fields are cleared so they are not stored with the next transaction.
            terminal_screen.CustomText1 = ""
            terminal_screen.CustomText2 = ""
            terminal_screen.CustomText3 = ""

            'Clear all age check items after complete (if any)
            terminal_screen.AgeCheckItems.Clear()

            If ds.Tables("settings").Rows(0)("auto_sale_logout") And terminal_screen.logged_in > -1 Then
                ' With auto logout on and a user logged in (logged_in above -1), the login button
                ' handler is run, and the inactivity timeout below is skipped.
                terminal_screen.btn_login.PerformClick()
            Else
                'Set the auto-timeout function
                If ds.Tables("settings").Rows(0)("login_timeout") > 0 Then
                    ' The setting is in minutes, so a value of 5 gives 5 × 60000 = 300000 ms.
                    terminal_screen.Timer_timeout.Interval = terminal_screen.ds.Tables("settings").Rows(0)("login_timeout") * 60000 'in minutes
                    terminal_screen.Timer_timeout.Enabled = True
                Else
                    ' A timeout of 0 or less turns the inactivity timer off.
                    terminal_screen.Timer_timeout.Enabled = False
                End If
            End If

            terminal_screen.WriteSysLog("<PS> Payment END.")
            ' Close raises FormClosed (see MultiTender_FormClosed), which restarts the terminal's
            ' Timer1 before Dispose releases the form.
            Me.Close()
            Me.Dispose()
        Else

            If terminal_screen.training_mode = True Then
                ' In training mode nothing was committed, so there is nothing to void, and the
                ' method returns without touching the database.
                Exit Sub
            End If

            'If not finalised, void the transaction
            Try

                'First void the transaction
                sql = "SELECT * FROM transactions WHERE transaction_id = ?"
                ' The query is parameterised with ThisTransactionID, so only the row written for
                ' this payment is loaded.
                da_void = New OleDb.OleDbDataAdapter(sql, con)
                da_void.SelectCommand.Parameters.AddWithValue("transaction_id", ThisTransactionID)
                If ds.Tables.Contains("void_transactions") Then
                    ' Fill adds rows to an existing table, so rows left from an earlier void are
                    ' removed first; without this, the Count = 1 check could fail.
                    ds.Tables("void_transactions").Rows.Clear()
                End If

                da_void.Fill(ds, "void_transactions")

                ' The command builder gives da_void the UPDATE and DELETE commands used by
                ' da_void.Update below.
                Dim cb_void As New OleDbCommandBuilder(da_void)

                ' Exactly one matching row is expected. Zero or several rows fall through to the
                ' error message, and nothing is changed.
                If ds.Tables("void_transactions").Rows.Count = 1 Then
                    'Mark transaction as VOID
                    ds.Tables("void_transactions").Rows(0)("transaction_cost") = 0
                    ds.Tables("void_transactions").Rows(0)("transaction_profit") = 0
                    ds.Tables("void_transactions").Rows(0)("transaction_vat") = 0
                    ds.Tables("void_transactions").Rows(0)("transaction_nonvat") = 0
                    ds.Tables("void_transactions").Rows(0)("transaction_discount") = 0
                    ds.Tables("void_transactions").Rows(0)("transaction_charge") = 0
                    ds.Tables("void_transactions").Rows(0)("transaction_payment_type") = "VOID"
                    ds.Tables("void_transactions").Rows(0)("transaction_discount_value") = 0
                    ds.Tables("void_transactions").Rows(0)("transaction_charge_value") = 0
                    ds.Tables("void_transactions").Rows(0)("transaction_vat_value") = 0
                    ' The item list is replaced with fixed VOID text, and all money fields above
                    ' are zeroed, so the row stays in the table but adds nothing to totals.
                    ds.Tables("void_transactions").Rows(0)("transaction_items") = "VOID|VOID - Transaction payment failed.||1|0|0|0|1|0"
                    ds.Tables("void_transactions").Rows(0)("transaction_customer") = -1
                    ds.Tables("void_transactions").Rows(0)("transaction_custom_1") = ""
                    ds.Tables("void_transactions").Rows(0)("transaction_custom_2") = ""
                    ds.Tables("void_transactions").Rows(0)("transaction_custom_3") = ""
                    da_void.Update(ds, "void_transactions")
                Else
                    'This branch shouldn't be reached
                    MsgBox("Error 33 - A transaction void error occurred!  Transaction record " & ThisTransactionID & " was not found.", MsgBoxStyle.Exclamation)
                End If

                ' ThisAccTransID of -1 means no account record was written for this payment.
                If ThisAccTransID <> -1 Then
                    'Account transaction - now void the account record
                    sql = "SELECT * FROM accounts WHERE transaction_id = ?"
                    ' The same adapter variable and table name are reused for the accounts query,
                    ' so the clear-then-fill order matters here too.
                    da_void = New OleDb.OleDbDataAdapter(sql, con)
                    da_void.SelectCommand.Parameters.AddWithValue("transaction_id", ThisAccTransID)
                    If ds.Tables.Contains("void_transactions") Then
                        ds.Tables("void_transactions").Rows.Clear()
                    End If

                    da_void.Fill(ds, "void_transactions")

                    Dim cb_void_acc As New OleDbCommandBuilder(da_void)

                    If ds.Tables("void_transactions").Rows.Count = 1 Then
                        ' Unlike the sale row, the account row is deleted: Delete marks it, and
                        ' Update sends the DELETE.
                        ds.Tables("void_transactions").Rows(0).Delete()
                        da_void.Update(ds, "void_transactions")
                    Else
                        'This branch shouldn't be reached
                        MsgBox("Error 34 - A transaction void error occurred!  Transaction record " & ThisAccTransID & " was not found.", MsgBoxStyle.Exclamation)
                    End If
                End If

                terminal_screen.WriteSysLog("<PS> Payment VOID.")

            Catch ex As Exception
                ' Any database failure in either step ends up here. A failure in the account step
                ' comes after the sale row is already voided.
                MsgBox("A transaction void error occurred!" & vbCrLf & vbCrLf & ex.Message)
            End Try

        End If

    End Sub

    Private Sub TransactionWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles TransactionWorker.ProgressChanged

        ' UserState is the string the worker passed to ReportProgress. Because ProgressChanged
        ' runs on the thread that owns the form, every control and device call happens here rather
        ' than in the worker.
        Select Case e.UserState
            Case "KICK DRAWER"
                terminal_screen.open_drawer()
            Case "PRINT_POS_RECEIPT_A4"
                terminal_screen.WriteSysLog("<PS> A4 POS receipt print demand")
                terminal_screen.PrintA4Receipt()
            Case "PRINT_POS_RECEIPT_SLIP"

                ' Receipt text is read from files under the terminal's Working folder; each case
                ' reads its own file.
                Dim receipt As StreamReader = New StreamReader(terminal_screen.path & "\Working\receipt.txt")

                terminal_screen.WriteSysLog("<PS> POS slip receipt print demand")
                terminal_screen.PrintSlipReceipt(receipt.ReadToEnd)
                receipt.Close()
            Case "EMAIL_POS_RECEIPT_SLIP"
                lab_instructions.Text = "Sending customer receipt by email. Please wait..."
                Application.DoEvents()

                terminal_screen.WriteSysLog("<PS> POS slip receipt email demand")

                Dim receipt As StreamReader = New StreamReader(terminal_screen.path & "\Working\receipt.txt")
                ' For example, a business name of "Corner Shop" and transaction 42 give the
                ' subject "Corner Shop - Sales Receipt 42".
                Dim subject As String = ds.Tables("settings").Rows(0)("business_name") & " - Sales Receipt " & ThisTransactionID

                ' ReceiptEmailAddress was stored by PrintTransactionReceipt from the dialog before
                ' it sent this message.
                terminal_screen.EmailSlipReceipt(receipt.ReadToEnd, ReceiptEmailAddress, subject)
                receipt.Close()

            Case "PRINT_CUSTOMER_CARD_RECEIPT"
                Dim receipt As StreamReader = New StreamReader(terminal_screen.path & "\Working\customer_receipt.txt")

                terminal_screen.WriteSysLog("<PS> Customer card receipt print demand")
                terminal_screen.PrintSlipReceipt(receipt.ReadToEnd)
                receipt.Close()

                terminal_screen.WriteSysLog("<PS> Customer card receipt print completed")
                ' Setting this flag ends the wait loop in PrintTransactionReceipt, so the POS
                ' receipt dialog appears after the card receipt has printed.
                CardReceiptsPrinted = True
            Case "PRINT_MERCHANT_CARD_RECEIPT"
                Dim receipt As StreamReader = New StreamReader(terminal_screen.path & "\Working\merchant_receipt.txt")

                terminal_screen.WriteSysLog("<PS> Merchant card receipt print demand")
                terminal_screen.PrintSlipReceipt(receipt.ReadToEnd)
                receipt.Close()

                terminal_screen.WriteSysLog("<PS> Merchant card receipt print completed")
            Case "VFD CHANGE"
                terminal_screen.display_mode = "Change"
                terminal_screen.write_display()
            Case "VFD CARD"
                terminal_screen.display_mode = "Card"
                terminal_screen.write_display()
            Case "BUTTON_PROCESSING"
                btn_confirm.Text = "Processing..."
            Case "BUTTON_COMPLETE"
                btn_confirm.Text = "Complete Sale"
            Case "EFT_STARTED"
                terminal_screen.WriteSysLog("<PS> Begin EFT payment process")
                lab_systems_status.Width = 290
                lab_systems_status.Text = "Processing card transaction. Please wait..."
                lab_systems_status.BackColor = status_green
                lab_systems_status.ForeColor = Color.Black
                lab_instructions.Text = "A card transaction is in progress. Please follow the on-screen instructions..."
                ' The flag is reset when a card payment starts, so the receipt wait loop holds
                ' until this payment's customer receipt is printed.
                CardReceiptsPrinted = False
            Case "EFT_ACCEPTED"
                terminal_screen.WriteSysLog("<PS> EFT result: Accepted")
                lab_systems_status.Width = 250
                lab_systems_status.Text = "Card transaction approved!"
                lab_systems_status.BackColor = status_green
                lab_systems_status.ForeColor = Color.Black
                ' If the drawer is still open, the cashier is told to close it before finishing.
                If terminal_screen.DrawerStatus = "Open" Then
                    lab_instructions.Text = "The card transaction has been accepted.  Please close the cash drawer when ready."
                Else
                    lab_instructions.Text = "The card transaction has been accepted.  Press 'Complete Sale' when ready."
                End If
            Case "EFT_DECLINED"
                terminal_screen.WriteSysLog("<PS> EFT result: Declined")
                lab_systems_status.Width = 250
                lab_systems_status.Text = "Card transaction declined!"
                lab_systems_status.BackColor = Color.Red
                lab_systems_status.ForeColor = Color.White
                lab_instructions.Text = "The card transaction was declined. Please retry or change the payment method."
                ' Reject is enabled only after a decline, error or cancel, so the cashier can back
                ' out of the failed card payment.
                btn_reject.Enabled = True
            Case "EFT_DECLINED_CAPTURE"
                terminal_screen.WriteSysLog("<PS> EFT result: Declined - Card capture")
                lab_systems_status.Width = 290
                lab_systems_status.Text = "Card transaction declined! - CAPTURE CARD!!"
                lab_systems_status.BackColor = Color.Red
                lab_systems_status.ForeColor = Color.White
                lab_instructions.Text = "The card transaction was declined. Please retry or change the payment method."
                MsgBox("CARD CAPTURE ALERT!" & vbCrLf & vbCrLf & "The card transaction has been declined and" & _
                       " the bank has requested that you retain the customer's credit/debit card.", MsgBoxStyle.Information, "EFT System Card Capture Alert")
                btn_reject.Enabled = True
            Case "EFT_ERROR"
                terminal_screen.WriteSysLog("<PS> EFT result: Error")
                ' EFT.ErrorText holds the detail for the message box.
                MsgBox("An error occurred during card payment processing!" & vbCrLf & vbCrLf & EFT.ErrorText, MsgBoxStyle.Exclamation, "EFT Processing Error")
                lab_systems_status.Width = 250
                lab_systems_status.Text = "Card processing error!"
                lab_systems_status.BackColor = Color.Red
                lab_systems_status.ForeColor = Color.White
                lab_instructions.Text = "A card processing error occurred! Please retry or change the payment method."
                btn_reject.Enabled = True
            Case "EFT_CANCELLED"
                terminal_screen.WriteSysLog("<PS> EFT result: Cancelled")
                lab_systems_status.Width = 250
                lab_systems_status.Text = "Card transaction cancelled!"
                lab_systems_status.BackColor = Color.Red
                lab_systems_status.ForeColor = Color.White
                lab_instructions.Text = "The card transaction was cancelled. Please retry or change the payment method."
                btn_reject.Enabled = True
            Case "EEO_LOCAL_REPORT_SYNC_TIME"
                ' A local sync shows the current clock time, while a server sync shows the time
                ' reported by the module.
                terminal_screen.lab_last_sync.Text = Format(Now, "HH:mm:ss")
                terminal_screen.lab_eeonline_status.Text = "Ready..."
                terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
            Case "EEO_SERVER_REPORT_SYNC_TIME"
                terminal_screen.lab_last_sync.Text = terminal_screen.EEOnlineModule.SyncTime
                terminal_screen.lab_eeonline_status.Text = "Ready..."
                terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
            Case "EEO_REPORT_RUNNING"
                terminal_screen.lab_eeonline_status.Text = "Running. Please wait..."
                terminal_screen.panel_eeo.BackColor = Color.Green
            Case "EEO_REPORT_FAILED"
                terminal_screen.lab_eeonline_status.Text = "Last run failed!"
                terminal_screen.panel_eeo.BackColor = Color.DarkRed
        End Select
    End Sub

    Private Sub MultiTender_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ToolStrip1.Focus()

        ' An account payment always uses the Account type, and the default payment setting is
        ' ignored.
        If terminal_screen.lab_mode.Text = "Acc Payment" Then
            txt_type.Text = "Account"
            Call EnableDetails()
        Else
            'If there is a default payment set it to trigger
            Select Case ds.Tables("settings").Rows(0)("default_payment")
                ' Values 1 to 6 press the matching tender button as if clicked; any other value
                ' selects no tender.
                Case 1
                    btn_cash.PerformClick()
                Case 2
                    btn_account.PerformClick()
                Case 3
                    btn_credit_card.PerformClick()
                Case 4
                    btn_debit_card.PerformClick()
                Case 5
                    btn_cheque.PerformClick()
                Case 6
                    btn_custom.PerformClick()
            End Select
        End If
    End Sub

    Private Sub txt_tendered_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_tendered.TextChanged
        ' The guard stops change from being worked out on partial input such as empty text or a
        ' lone minus sign.
        If IsNumeric(txt_tendered.Text) Then
            Call CalculateChange()
        End If
    End Sub

    Private Sub MultiTender_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        terminal_screen.WriteSysLog("<PS> Payment screen closing..." & vbCrLf)
        ' The terminal's Timer1 is restarted at 500 ms when this form closes, whether the sale
        ' completed or not.
        terminal_screen.Timer1.Interval = 500
        terminal_screen.Timer1.Enabled = True
        terminal_screen.BringToFront()
    End Sub

    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click
        AddPayment()
    End Sub

    Private Sub HighlightChange()
        ' Yellow draws attention to the change box, and the total and tendered amounts are greyed
        ' out.
        txt_change.BackColor = Color.Yellow
        txt_total.ForeColor = Color.LightGray
        txt_tendered.ForeColor = Color.LightGray
    End Sub

    Private Sub txt_value_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_value.KeyPress

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            ' Marking the key handled stops the default Enter processing, so Enter acts only as a
            ' press of OK.
            e.Handled = True

            btn_ok.PerformClick()
        End If

    End Sub

    Private Sub txt_type_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_type.KeyPress

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            ' Same Enter-to-OK behaviour as txt_value, so either field can confirm the entry.
            e.Handled = True

            btn_ok.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Runs a scripted cash sale by sending commands that TestWorker_ProgressChanged carries out on
    ''' the UI thread, with fixed sleeps between steps.
    ''' </summary>
    Private Sub TestWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles TestWorker.DoWork

        'Delay while screen loads
        System.Threading.Thread.Sleep(1000)

        'Automate cash payment of the value given...
        TestWorker.ReportProgress(0, "CASH_CLICK")
        System.Threading.Thread.Sleep(1000)
        TestWorker.ReportProgress(0, "EXACT_CLICK")
        System.Threading.Thread.Sleep(1000)
        TestWorker.ReportProgress(0, "CONFIRM_MOUSE_DOWN")
        System.Threading.Thread.Sleep(200)
        TestWorker.ReportProgress(0, "MOUSE_UP")

        ' The 5 s pause gives the sale time to process before the worker starts polling for the
        ' drawer prompt.
        System.Threading.Thread.Sleep(5000)

        ' Polls every 500 ms until the instructions ask the cashier to take cash, then presses
        ' Confirm again and starts the terminal's test timer.
        While True
            'Check to see if the drawer was marked as open
            If lab_instructions.Text.Contains("Please take cash value") Then
                'Open and close the drawer
                System.Threading.Thread.Sleep(1200)
                TestWorker.ReportProgress(0, "CONFIRM_MOUSE_DOWN")
                System.Threading.Thread.Sleep(200)
                TestWorker.ReportProgress(0, "MOUSE_UP")

                TestWorker.ReportProgress(0, "START_TEST_TIMER")

                Exit While
            End If

            System.Threading.Thread.Sleep(500)
        End While
    End Sub

    Private Sub TestWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles TestWorker.ProgressChanged
        If e.UserState = "CONFIRM_MOUSE_DOWN" Then
            'Mouse_event down on sale complete button
            Dim Position As Point = New Point(Location.X + 730, Location.Y + 570)
            Cursor.Position = Position
            mouse_event(&H2, 0, 0, 0, 1)
            ' DoEvents lets the form process the simulated press before MOUSE_UP arrives about 200
            ' ms later.
            Application.DoEvents()
        End If

        If e.UserState = "MOUSE_UP" Then
            'Mouse_event up on sale complete button
            mouse_event(&H4, 0, 0, 0, 1)
            Application.DoEvents()
        End If

        If e.UserState = "EXACT_CLICK" Then
            btn_exact.PerformClick()
        End If

        If e.UserState = "CASH_CLICK" Then
            btn_cash.PerformClick()
        End If

        If e.UserState = "START_TEST_TIMER" Then
            ' Starting the terminal's test timer is the last step of the scripted sale.
            terminal_screen.test_timer.Enabled = True
        End If
    End Sub

    Private Sub PrintTransactionReceipt()
        ' MakeReceipt runs first, before any print, email or dialog step.
        MakeReceipt()

        If Not ds.Tables("settings").Rows(0).Item("auto_print_disable") Then

            Dim receipt_form As New ReceiptSelectionDialog
            ' The print_prompt setting controls whether the dialog offers a no-receipt choice.
            receipt_form.AllowNoReceipt = ds.Tables("settings").Rows(0).Item("print_prompt")
            'See if it is possible to email the receipt to the email address entered
            If String.IsNullOrEmpty(ds.Tables("smtp_settings").Rows(0).Item("server_address")) Or String.IsNullOrEmpty(ds.Tables("smtp_settings").Rows(0).Item("email_account")) Then receipt_form.EmailDisable = True
            receipt_form.Owner = Me
            terminal_screen.WriteSysLog("<PS> Receipt selection dialog options set")

            'Delay loop for the receipt selection dialog.  There is a delay here to allow the proprietary card receipt to print first...
            For d As Integer = 0 To 40
                ' On the last pass (d = 40) the condition is always true, so the dialog is shown
                ' once even if no card receipt printed.
                If CardReceiptsPrinted = True Or (CardReceiptsPrinted = False And d = 40) Then
                    ' The delay is logged as d × 0.2, so opening at d = 15 logs 3 seconds.
                    terminal_screen.WriteSysLog("<PS> Receipt selection dialog delay time: " & d * 0.2 & " seconds")

                    Select Case receipt_form.ShowReceiptDialog(ds.Tables("settings").Rows(0).Item("receipt_type"))
                        Case ReceiptSelectionDialog.ReceiptType.Receipt_Slip
                            If ds.Tables("settings").Rows(0).Item("rs232_enable") Then
                                ' A slip receipt is sent only when RS-232 is enabled in settings;
                                ' otherwise choosing Slip produces nothing.
                                TransactionWorker.ReportProgress(0, "PRINT_POS_RECEIPT_SLIP")
                            End If
                        Case ReceiptSelectionDialog.ReceiptType.Receipt_A4
                            TransactionWorker.ReportProgress(0, "PRINT_POS_RECEIPT_A4")
                        Case ReceiptSelectionDialog.ReceiptType.Receipt_Email
                            ' The address is copied into a field, because the ProgressChanged
                            ' handler reads it when it sends the email.
                            ReceiptEmailAddress = receipt_form.EmailAddress
                            TransactionWorker.ReportProgress(0, "EMAIL_POS_RECEIPT_SLIP")
                        Case ReceiptSelectionDialog.ReceiptType.Invalid_Type
                            MsgBox("Invalid receipt type specified! Please check your " & _
                                   "receipt options in admin.", MsgBoxStyle.Information)
                    End Select

                    ' Exit For makes sure the dialog is shown no more than once per call.
                    Exit For
                End If

                System.Threading.Thread.Sleep(200)
            Next

            'Clean-up the form
            receipt_form.Dispose()
        End If

    End Sub

End Class
