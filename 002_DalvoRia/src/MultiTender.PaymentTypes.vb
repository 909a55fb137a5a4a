' Runs the payment screen of the till. On load it reads settings from the local Jet database, then
' reads users and SMTP settings from a server share or a local file, chosen by terminal_mode. It
' then sets the EFT status and lays out the payment-type buttons. Each type button writes its type
' name into txt_type and opens the details panel. DisableDetails closes the panel and calls
' EnableTypeButtons, which keeps a type's button disabled while lv_payments already lists that
' type. RecalculateAtCost rewrites checkout prices from cost and refreshes the list and totals.
' All of these share the ds dataset, the con connection and state held on terminal_screen.
Imports System.Drawing.Brush
Imports System.IO.Ports
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Printing
Imports System.Threading

Partial Public Class MultiTender
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The steps run in a fixed order because each one reads tables filled earlier. The text of
    ''' terminal_screen.btn_complete serves as a progress indicator, and DoEvents lets it repaint
    ''' while the load blocks.
    ''' </summary>
    Private Sub MultiTender_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        terminal_screen.WriteSysLog("<PS> Payment screen loading...")

        '//disable popup timeout timer during transaction.
        terminal_screen.Timer_timeout.Enabled = False
        If TestMode Then terminal_screen.test_timer.Enabled = False

        terminal_screen.btn_complete.Text = "Please wait... 0%"
        Application.DoEvents()


        ' Settings always come from the local database, because terminal_mode and server_ip, which
        ' decide where the main database lives, are stored in this table.
        con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\settings.mdb"
        sql = "SELECT * FROM settings"
        da_settings = New OleDb.OleDbDataAdapter(sql, con)
        da_settings.Fill(ds, "settings")
        sql = "SELECT * FROM eft_settings"
        da_eft = New OleDb.OleDbDataAdapter(sql, con)
        da_eft.Fill(ds, "eft_settings")

        ' These overrides change only the in-memory rows of ds, so the rest of the load sees
        ' test-friendly values.
        If TestMode Then

            ds.Tables("settings").Rows(0).Item("cash_drawer_enable") = False
            ds.Tables("settings").Rows(0).Item("login_disable") = True
            ds.Tables("settings").Rows(0).Item("opos_drawer_enable") = False
            ds.Tables("settings").Rows(0).Item("auto_sale_logout") = False

        End If

        ' Mode 1 opens epos-db.mdb on the server named by server_ip; any other value opens the
        ' local copy. The same con object is repointed rather than replaced.
        If ds.Tables("settings").Rows(0).Item("terminal_mode") = 1 Then

            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & ds.Tables("settings").Rows(0).Item("server_ip") & "/Database/epos-db.mdb"

        Else

            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\epos-db.mdb"

        End If

        ' The loop allows up to six attempts: Retry counts 5, 4, 3, 2, 1, 0, with a 300 ms pause
        ' after each of the first five failures. Only a failure while Retry is 0 gives up.
        Dim Retry As Integer = 5
        While Retry >= 0
            Try
                sql = "SELECT * FROM users"
                da_users = New OleDb.OleDbDataAdapter(sql, con)
                ' Clearing before Fill stops a retry from appending a second copy of rows that an
                ' earlier, partly successful attempt already loaded.
                If ds.Tables.Contains("users") Then ds.Tables("users").Clear()
                da_users.Fill(ds, "users")
                ' selected_user is set only when someone is logged in; Select returns the matching
                ' user rows as an array.
                If terminal_screen.logged_in > -1 Then selected_user = ds.Tables("users").Select("user_id = " & terminal_screen.logged_in)
                terminal_screen.WriteSysLog("<PS> DBLOAD: PaymentScreen.UserData (Retry = " & Retry & ")")

                sql = "SELECT * FROM smtp_settings"
                da_smtp_settings = New OleDb.OleDbDataAdapter(sql, con)
                If ds.Tables.Contains("smtp_settings") Then ds.Tables("smtp_settings").Clear()
                da_smtp_settings.Fill(ds, "smtp_settings")
                terminal_screen.WriteSysLog("<PS> DBLOAD: PaymentScreen.SMTPSettings (Retry = " & Retry & ")")

                terminal_screen.btn_complete.Text = "Please wait... 50%"
                Application.DoEvents()

                Exit While

            Catch ex As Exception

                If Retry > 0 Then

                    Retry -= 1
                    Thread.Sleep(300)

                Else

                    ' After the final failure the form closes and disposes itself, and Exit Sub
                    ' stops the rest of the load from running against tables that were never
                    ' filled.
                    MsgBox("Unable to access database!  Please check network connection / server health." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
                    Me.Close()
                    Me.Dispose()
                    Exit Sub

                End If

            End Try

        End While

        DisableDetails()

        ' The "c" format uses the current culture's currency symbol and decimals, so a zero shows
        ' as, for example, £0.00.
        txt_tendered.Text = String.Format("{0:c}", 0)
        txt_total.Text = String.Format("{0:c}", 0)
        AdjustTotals()

        If ds.Tables("settings").Rows(0).Item("display_enable") = True Then

            terminal_screen.display_mode = "Checkout"
            terminal_screen.write_display()

        End If

        terminal_screen.btn_complete.Text = "Please wait... 75%"
        Application.DoEvents()

        If terminal_screen.training_mode = True Then MsgBox("System is running in training mode!  Transaction data will not be saved.", MsgBoxStyle.Information)

        ' The "c0" format drops decimals, so these labels read like £1 or £20 in the machine's
        ' currency.
        btn_1pound.Text = String.Format("{0:c0}", 1)
        btn_2pounds.Text = String.Format("{0:c0}", 2)
        btn_5pounds.Text = String.Format("{0:c0}", 5)
        btn_10pounds.Text = String.Format("{0:c0}", 10)
        btn_20pounds.Text = String.Format("{0:c0}", 20)

        If terminal_screen.eft_enable Then

            terminal_screen.btn_complete.Text = "Connecting to EFT system..."
            Application.DoEvents()

            lab_systems_status.Visible = True

            ' A failed Initialise and a CheckStatus of "ERROR" lead to the same outcome: a red
            ' banner and disabled debit and credit buttons. Only a successful status shows the
            ' green ready banner.
            If EFT.Initialise Then

                If EFT.CheckStatus = "ERROR" Then

                    '// Failed to initialise the EFT terminal, complain and disable EFT functions.
                    MsgBox(EFT.ErrorText, MsgBoxStyle.Exclamation, "EFT System Communication Error")
                    lab_systems_status.Width = 230
                    lab_systems_status.Text = "EFT System Communication Error!"
                    lab_systems_status.BackColor = Color.Red
                    lab_systems_status.ForeColor = Color.White
                    btn_debit_card.Enabled = False
                    btn_credit_card.Enabled = False

                Else

                    lab_systems_status.Width = 200
                    lab_systems_status.Text = "EFT System Ready..."
                    lab_systems_status.BackColor = status_green
                    lab_systems_status.ForeColor = Color.Black

                End If

            Else

                MsgBox(EFT.ErrorText, MsgBoxStyle.Exclamation, "EFT System Communication Error")
                lab_systems_status.Width = 230
                lab_systems_status.Text = "EFT System Communication Error!"
                lab_systems_status.BackColor = Color.Red
                lab_systems_status.ForeColor = Color.White
                btn_debit_card.Enabled = False
                btn_credit_card.Enabled = False

            End If

        End If

        terminal_screen.btn_complete.Text = "Complete Transaction"
        Application.DoEvents()


        ' A value of "-1" means no custom type is configured. The button is hidden and the grid
        ' shrinks to six rows, each a sixth of the panel height less 4; a 600-pixel panel gives
        ' 96-pixel buttons.
        If ds.Tables("settings").Rows(0).Item("custom_pay_name_1") = "-1" Then


            btn_custom.Hide()
            tab_pay_buttons.RowCount = 6

            For Each ctrl As Control In tab_pay_buttons.Controls
                ctrl.Height = (tab_pay_buttons.Height / 6) - 4
            Next

        Else

            btn_custom.Text = ds.Tables("settings").Rows(0).Item("custom_pay_name_1")

        End If

        check_cnp.Checked = False

        '/////////RUN TEST SUITE 
        If TestMode Then TestWorker.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' The first pass checks every row before any change, so a single cost of -1 aborts without
    ''' leaving prices partly rewritten. VAT is added only when both the till setting and AddVAT are
    ''' true. For example, cost 10 at vat_rate 20 becomes retail "12.00"; otherwise retail simply
    ''' equals cost. populate_list and AdjustTotals then redisplay the new prices.
    ''' </summary>
    Private Sub RecalculateAtCost(ByVal AddVAT As Boolean)

        For Each row As DataRow In terminal_screen.checkout.Rows

            If row.Item("cost") = -1 Then

                MsgBox("One or more items in the checkout does not have a valid cost associated with it!  This transaction cannot therefore be charged at cost price", MsgBoxStyle.Information)
                Exit Sub

            End If

        Next

        For Each row As DataRow In terminal_screen.checkout.Rows

            If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") And AddVAT = True Then

                row.Item("retail") = String.Format("{0:f}", row.Item("cost") * (1 + (row.Item("vat_rate") / 100)))

            Else

                row.Item("retail") = row.Item("cost")

            End If

        Next

        terminal_screen.populate_list()
        AdjustTotals()

    End Sub

    ''' <summary>
    ''' The type text set here is the same text EnableTypeButtons later looks for in lv_payments.
    ''' </summary>
    Private Sub btn_cash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cash.Click

        txt_type.Text = "Cash"
        EnableDetails()

    End Sub

    Private Sub btn_cheque_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cheque.Click

        txt_type.Text = "Cheque"
        EnableDetails()

    End Sub

    Private Sub btn_debit_card_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_debit_card.Click

        txt_type.Text = "Debit Card"
        EnableDetails()

    End Sub

    Private Sub btn_credit_card_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_credit_card.Click

        txt_type.Text = "Credit Card"
        EnableDetails()

    End Sub

    Private Sub btn_account_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_account.Click

        txt_type.Text = "Account"
        EnableDetails()

    End Sub

    Private Sub btn_part_ex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_part_ex.Click

        txt_type.Text = "Part-Ex"
        EnableDetails()

    End Sub

    ''' <summary>
    ''' When INVOKE_ON_CUSTOM_PAYMENT is configured, the process name is taken from the path. For
    ''' example, C:\Tools\pay.exe is cut after the last backslash to pay.exe, then four characters
    ''' are removed at the last dot, leaving pay.
    ''' </summary>
    Private Sub btn_custom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_custom.Click

        txt_type.Text = ds.Tables("settings").Rows(0).Item("custom_pay_name_1")
        EnableDetails()

        If Not IsNothing(terminal_screen.ExtendedConfig) Then
            If Not IsNothing(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("INVOKE_ON_CUSTOM_PAYMENT")) Then

                Try

                    Dim InvokePath As String = terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("INVOKE_ON_CUSTOM_PAYMENT").InnerText

                    InvokePath = InvokePath.Substring(InvokePath.LastIndexOf("\") + 1)
                    InvokePath = InvokePath.Remove(InvokePath.LastIndexOf("."), 4)

                    ' If that process is already running, its main window is restored and brought
                    ' to the front, and the method returns. Otherwise the full configured path is
                    ' started.
                    For Each proc As Process In Process.GetProcesses

                        If proc.ProcessName = InvokePath Then

                            OpenIcon(proc.MainWindowHandle)
                            SetForegroundWindow(proc.MainWindowHandle)
                            Exit Sub

                        End If

                    Next

                    Process.Start(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("INVOKE_ON_CUSTOM_PAYMENT").InnerText)

                Catch ex As Exception

                    MsgBox("Failed to execute external process!" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Information)

                End Try

            End If
        End If

    End Sub

    ''' <summary>
    ''' Disables all seven type buttons at once; EnableTypeButtons re-enables them selectively.
    ''' </summary>
    Private Sub DisableTypeButtons()

        btn_cash.Enabled = False
        btn_cheque.Enabled = False
        btn_credit_card.Enabled = False
        btn_debit_card.Enabled = False
        btn_account.Enabled = False
        btn_part_ex.Enabled = False
        btn_custom.Enabled = False

    End Sub

    ''' <summary>
    ''' A button is re-enabled only when FindItemWithText finds no payment starting with its type
    ''' text, so each type is used once per transaction. Both card buttons stay disabled once either
    ''' card type is listed. Account also needs this to be neither an account payment nor an
    ''' assignment to an account. Back colours are reset on every button, whether or not it is
    ''' enabled.
    ''' </summary>
    Private Sub EnableTypeButtons()

        If IsNothing(lv_payments.FindItemWithText("Cash")) Then btn_cash.Enabled = True

        If IsNothing(lv_payments.FindItemWithText("Cheque")) Then btn_cheque.Enabled = True

        If IsNothing(lv_payments.FindItemWithText("Credit Card")) And IsNothing(lv_payments.FindItemWithText("Debit Card")) Then

            btn_credit_card.Enabled = True
            btn_debit_card.Enabled = True

        End If

        If IsNothing(lv_payments.FindItemWithText("Account")) And terminal_screen.IsAccountPayment = False And AssignToAccount = False Then btn_account.Enabled = True

        If IsNothing(lv_payments.FindItemWithText("Part-Ex")) Then btn_part_ex.Enabled = True

        If IsNothing(lv_payments.FindItemWithText(ds.Tables("settings").Rows(0).Item("custom_pay_name_1"))) Then btn_custom.Enabled = True

        btn_cash.BackColor = Color.WhiteSmoke
        btn_cheque.BackColor = Color.WhiteSmoke
        btn_credit_card.BackColor = Color.WhiteSmoke
        btn_debit_card.BackColor = Color.WhiteSmoke
        btn_account.BackColor = Color.WhiteSmoke
        btn_part_ex.BackColor = Color.WhiteSmoke
        btn_custom.BackColor = Color.WhiteSmoke

    End Sub

    ''' <summary>
    ''' Returns the form to the type-selection state: it clears and hides the detail inputs,
    ''' re-enables Confirm, recalculates which type buttons may be used, and turns off the keypad.
    ''' </summary>
    Private Sub DisableDetails()

        group_details.Enabled = False

        txt_type.Clear()

        txt_acc_id.Clear()
        lab_account_id.Visible = False

        txt_value.Clear()
        txt_value.BackColor = Color.White

        check_apply_surcharge.Visible = False
        check_apply_discount.Visible = False
        txt_acc_id.Visible = False
        btn_account_lookup.Visible = False
        seperator_lookup1.Visible = False
        seperator_lookup2.Visible = False
        lab_cashback.Visible = False
        txt_cashback.Visible = False
        check_cnp.Visible = False
        btn_assign_account.Visible = False
        btn_confirm.Enabled = True
        EnableTypeButtons()

        btn_save.Visible = False
        btn_cancel.Text = "Cancel"
        lab_type.Visible = False
        lab_value.Visible = False
        txt_type.Visible = False
        txt_value.Visible = False
        DisableKeypad()

        ' The instruction text depends on whether any payment has already been added to
        ' lv_payments.
        If lv_payments.Items.Count > 0 Then

            lab_instructions.Text = "To add further payment types for this transaction, select one from the panel above."

        Else

            lab_instructions.Text = "Please select a new payment type from the panel above."

        End If

    End Sub

End Class
