' Runs the end-of-period Z report and till balance audit for one station. On load it reads the
' local settings database and chooses the transaction database, local or on the host in server_ip,
' by terminal_mode. It then loads this station's transactions since the last Z and the float
' movements since the last reset into the shared DataSet. When the form is shown it adds up
' payment, charge, tax and pay-in/out totals once. Submitting counted amounts shows the
' discrepancies, and printing writes and sends a receipt. Closing after a submit or a print
' commits the new Z ID, last transaction ID and float value, and records a float movement.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Collections.Generic
Imports Microsoft.PointOfService

Public Class CashUp
    ''' <summary>
    ''' The adapters stay alive after loading so later handlers can write edited rows back through
    ''' an OleDbCommandBuilder. da_settings and da_float run on con_settings; da_z_image and
    ''' da_transactions run on con.
    ''' </summary>
    Private da_settings As OleDbDataAdapter
    Private da_transactions As OleDbDataAdapter
    Private da_float As OleDbDataAdapter
    Private da_z_image As OleDbDataAdapter
    ''' <summary>
    ''' Connection to the transaction database, which CashUp_Load points at a local or a server path
    ''' depending on terminal_mode.
    ''' </summary>
    Private con As New OleDbConnection()
    Private con_settings As New OleDbConnection()
    ''' <summary>
    ''' Holds the tables "settings", "z_image", "transactions" and "cash_movements", filled by
    ''' CashUp_Load and read or updated by every other handler.
    ''' </summary>
    Private ds As New DataSet()
    Private sql As String

    ''' <summary>
    ''' Goods total per tax rate for the whole period, keyed by rate. Because it is sorted, the
    ''' receipt lists rates in ascending order.
    ''' </summary>
    Private TotalHistoryTable As New SortedDictionary(Of Decimal, Decimal)
    ''' <summary>
    ''' Tax amount per non-zero rate, derived from TotalHistoryTable at the end of
    ''' CalculateVATGroups.
    ''' </summary>
    Private BatchVATTable As New SortedDictionary(Of Decimal, Decimal)
    ''' <summary>
    ''' Scratch per-transaction sums by rate, cleared before each transaction in CalculateVATGroups.
    ''' </summary>
    Private vat_table As New Dictionary(Of Decimal, Decimal)
    ''' <summary>
    ''' Scratch table of one transaction's parsed item lines, refilled by CreateItemTable for every
    ''' transaction.
    ''' </summary>
    Private ItemData As New DataTable()
    Private TotalCharges As Decimal

    ''' <summary>
    ''' Payment totals start at zero and are only added to by CalculateCashUpTotals, so that method
    ''' must run once per form. TotalCash is net of change given.
    ''' </summary>
    Private TotalCash As Decimal
    Private TotalCheques As Decimal
    Private TotalCards As Decimal
    Private TotalPartEx As Decimal
    Private TotalCustom As Decimal
    Private TotalOnAccount As Decimal
    Private TotalOffAccount As Decimal
    ''' <summary>
    ''' Count of "NO SALE" entries found in payment strings.
    ''' </summary>
    Private TotalNoSales As Integer
    ''' <summary>
    ''' Held as positive magnitudes: pay-outs are stored negated from negative movement values.
    ''' </summary>
    Private TotalPayOuts As Decimal
    Private TotalPayIns As Decimal

    ''' <summary>
    ''' Stored z_id plus one. It becomes the stored z_id when the reset is committed on close.
    ''' </summary>
    Private ThisZID As Integer
    ''' <summary>
    ''' Transactions with a greater ID belong to the current period. Zero is treated as "no Z has
    ''' run yet" in CashUp_Shown.
    ''' </summary>
    Private LastZTransID As Integer
    ''' <summary>
    ''' Read from z_float_reset_value. A negative value is treated as "no float" and left out of
    ''' expected cash.
    ''' </summary>
    Private StartingFloatValue As Decimal

    Private StationID As Integer
    ''' <summary>
    ''' StartTxnID and EndTxnID come from the first, all-station query. EndTxnID then caps this
    ''' station's query and is stored as the last Z transaction. Both stay zero when no transactions
    ''' are found.
    ''' </summary>
    Private StartTxnID As Integer
    Private EndTxnID As Integer
    Private TxnCount As Integer
    Private TaxLabel As String

    ''' <summary>
    ''' The two flags decide what closing does. Either one makes btn_close_Click commit the Z reset;
    ''' only ReceiptPrinted suppresses the "not printed" warning.
    ''' </summary>
    Private ReceiptPrinted As Boolean = False
    Private BalanceSubmitted As Boolean = False


    ''' <summary>
    ''' Closes the form. If a balance was submitted or a receipt printed, it first works out the new
    ''' float value and the movement to the drawer, then writes both to settings, z_image and the
    ''' float movement table. Otherwise it just closes.
    ''' </summary>
    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        'If the user clicks the 'Close' bar, the window will be closed.
        'If the user has already reset floats, transactions will be reset as the first had been.

        Dim BalanceAuditPerformed As Boolean = False

        If BalanceSubmitted = True Or ReceiptPrinted = True Then
            BalanceAuditPerformed = True
        End If

        ' Submitted but not printed: answering No cancels the close entirely, and nothing is
        ' written.
        If ReceiptPrinted = False And BalanceAuditPerformed = True Then 'Has the receipt been printed, indicating the z reset has been fully committed?
            If MsgBox("You have not yet printed a Z receipt for the current period!  Closing this window will reset the current Z period." & vbCrLf & vbCrLf & _
            "Do you wish to exit anyway?", MsgBoxStyle.Question + vbYesNo) = MsgBoxResult.No Then Exit Sub
        End If

        ' This rejects the case where both reset fields are filled before anything is written,
        ' even when no audit was performed.
        If Not String.IsNullOrEmpty(txt_fixed_float.Text) And Not String.IsNullOrEmpty(txt_removal_value.Text) Then
            MsgBox("Float reset values are not valid! Please ensure that only one reset value is filled in.", MsgBoxStyle.Information)
            Exit Sub
        End If

        If BalanceAuditPerformed Then


            ' Both default to zero, so when neither reset field holds a number (or the value is
            ' negative), the float is stored as 0 with a zero movement.
            Dim RequestedFloatValue As Decimal = 0D
            Dim RequestedFloatMovement As Decimal = 0D

            ' Fixed-float mode. txt_required_removal holds actual cash minus fixed float (see
            ' CalculateFixedFloat). For example, counted 250.00 with fixed float 100.00 gives a
            ' removal of 150.00, so the float is 100 and the movement -150.
            If IsNumeric(txt_fixed_float.Text) Then
                If IsNumeric(txt_required_removal.Text) Then
                    If txt_fixed_float.Text >= 0 Then
                        RequestedFloatValue = txt_fixed_float.Text
                        RequestedFloatMovement = -txt_required_removal.Text
                    End If
                Else
                    ' No removal figure exists (actual cash not submitted), so the expected drawer
                    ' cash is used instead. For example, float 100 + cash 300 + pay-ins 20 -
                    ' pay-outs 10 = 410; a fixed float of 100 gives a movement of -410 + 100 =
                    ' -310.
                    If txt_fixed_float.Text >= 0 Then
                        Dim ZFinalFloat As Decimal = 0D

                        'Reduces the z-final-float on the stack by the pay-ins/outs and cash payments that have occured since the last Z report.
                        ' Pay-ins/outs are managed by the drawer, and therefore will be accounted for in this Z report, however, since they
                        ' took place after the last, we need to reverse them from the final value
                        If StartingFloatValue >= 0 Then
                            ' Formatting with "{0:f}" and assigning back to Decimal rounds the
                            ' figure to two places.
                            ZFinalFloat = String.Format("{0:f}", StartingFloatValue + TotalCash + TotalPayIns - TotalPayOuts)
                        Else
                            ZFinalFloat = String.Format("{0:f}", TotalCash + TotalPayIns - TotalPayOuts)
                        End If

                        RequestedFloatValue = txt_fixed_float.Text
                        RequestedFloatMovement = -ZFinalFloat + txt_fixed_float.Text
                    End If
                End If
            End If

            ' Removal mode. This block runs after the fixed-float block, and the earlier check
            ' ensures only one of the two fields holds a value.
            If IsNumeric(txt_removal_value.Text) Then
                ' txt_removal_float holds actual cash minus removal (see CalculateVariableFloat).
                ' For example, counted 250 with removal 200 gives a float of 50 and a movement of
                ' -200. A negative resulting float leaves both values at zero.
                If IsNumeric(txt_removal_float.Text) Then
                    If txt_removal_float.Text >= 0 Then
                        RequestedFloatValue = txt_removal_float.Text
                        RequestedFloatMovement = -txt_removal_value.Text
                    End If
                Else
                    ' Without counted cash, the new float is expected cash minus the removal. For
                    ' example, expected 410 with removal 300 gives a float of 110 and a movement
                    ' of -300.
                    If txt_removal_value.Text >= 0 Then
                        Dim ZFinalFloat As Decimal = 0D

                        'Reduces the z-final-float on the stack by the pay-ins/outs and cash payments that have occured since the last Z report.
                        ' Pay-ins/outs are managed by the drawer, and therefore will be accounted for in this Z report, however, since they
                        ' took place after the last, we need to reverse them from the final value
                        If StartingFloatValue >= 0 Then
                            ZFinalFloat = String.Format("{0:f}", StartingFloatValue + TotalCash + TotalPayIns - TotalPayOuts)
                        Else
                            ZFinalFloat = String.Format("{0:f}", TotalCash + TotalPayIns - TotalPayOuts)
                        End If

                        RequestedFloatValue = ZFinalFloat - txt_removal_value.Text
                        RequestedFloatMovement = -txt_removal_value.Text
                    End If
                End If
            End If

            'We need to the new starting float into the settings BD
            Dim da_command_builder_settings As New OleDbCommandBuilder(da_settings)
            ' The next Z starts after EndTxnID and numbers from ThisZID. z_last_reset_time becomes
            ' the lower bound of the float movement query on the next load. Creating the command
            ' builder beforehand supplies the UPDATE command that da_settings.Update needs.
            ds.Tables("settings").Rows(0)("z_id") = ThisZID
            ds.Tables("settings").Rows(0)("z_last_trans_id") = EndTxnID
            ds.Tables("settings").Rows(0)("z_float_reset_value") = RequestedFloatValue
            ds.Tables("settings").Rows(0)("float_value") = RequestedFloatValue
            ds.Tables("settings").Rows(0)("z_last_reset_time") = Now
            da_settings.Update(ds, "settings")

            'Insert the z history data to the stack image
            Dim da_command_builder_z_image As New OleDbCommandBuilder(da_z_image)
            ' This expects at least one z_image row for this station, since only Rows(0) is
            ' updated.
            ds.Tables("z_image").Rows(0)("last_z_id") = ThisZID
            ds.Tables("z_image").Rows(0)("last_trans_id") = EndTxnID
            ds.Tables("z_image").Rows(0)("float_reset_value") = RequestedFloatValue
            da_z_image.Update(ds, "z_image")

            If ReceiptPrinted = True Then MsgBox("The current Z period was reset successfully!", MsgBoxStyle.Information)


            'Insert the new movement into the float table
            Dim NewFloatRow As DataRow = ds.Tables("cash_movements").NewRow()
            Dim da_command_builder_float As New OleDbCommandBuilder(da_float)
            NewFloatRow("movement_time") = Now
            NewFloatRow("user_id") = terminal_screen.logged_in
            NewFloatRow("movement_text") = "Z RESET >> Float value reset to " + String.Format("{0:c}", RequestedFloatValue) + " from Z report " & ThisZID
            NewFloatRow("movement_value") = RequestedFloatMovement
            ds.Tables("cash_movements").Rows.Add(NewFloatRow)
            ' The "cash_movements" DataSet table is backed by terminal_float in settings.mdb,
            ' because da_float uses con_settings.
            da_float.Update(ds, "cash_movements")

        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Loads all data before the form shows. Settings must load first, because the station number,
    ''' last Z transaction, terminal mode and last reset time shape every later query.
    ''' </summary>
    Private Sub CashUp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        terminal_screen.btn_z.Text = "Please Wait"
        ' DoEvents lets the "Please Wait" caption repaint before the blocking database loads.
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor

        terminal_screen.WriteSysLog("<ZS> Z Report screen loading...")

        terminal_screen.WriteSysLog("<ZS> DBLOAD: ZScreen.LocalSettings")

        'Load the settings file
        con_settings.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\settings.mdb"
        sql = "SELECT settings_id, z_id, z_last_trans_id, opos_printer_enable, autocut_enable, float_value, terminal_mode, server_ip, station_number, tax_label, till_vat_inclusive, custom_pay_name_1, rs232_enable, float_starting_value, z_float_reset_value, z_last_reset_time, rs232_enable, cash_drawer_enable, opos_drawer_enable FROM settings"

        da_settings = New OleDbDataAdapter(sql, con_settings)
        da_settings.Fill(ds, "settings")

        ' Only the first settings row is used, here and throughout the form.
        StationID = ds.Tables("settings").Rows(0)("station_number")

        LastZTransID = ds.Tables("settings").Rows(0)("z_last_trans_id")
        ThisZID = ds.Tables("settings").Rows(0)("z_id") + 1
        StartingFloatValue = ds.Tables("settings").Rows(0)("z_float_reset_value")
        TaxLabel = ds.Tables("settings").Rows(0)("tax_label")

        'Then setup connection for required transactions
        If ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & ds.Tables("settings").Rows(0)("server_ip") & "/Database/epos-db.mdb"
        Else
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\epos-db.mdb"
        End If

        terminal_screen.WriteSysLog("<ZS> DBLOAD: ZScreen.MainSystemData")
        'Load current image details
        sql = "SELECT * FROM z_image WHERE terminal_id = " & StationID
        da_z_image = New OleDbDataAdapter(sql, con)
        da_z_image.Fill(ds, "z_image")

        'Load Transactions based on the 'GLOBAL' of the selected z operation
        ' - That is all activity since the last z operation, regardless of till ID
        sql = "SELECT * FROM transactions WHERE transaction_id > " & LastZTransID & " ORDER BY transaction_id"
        da_transactions = New OleDbDataAdapter(sql, con)
        da_transactions.Fill(ds, "transactions")

        'Grab the unique txn ID here instead so that we do not need to worry about multiple per-till
        'transactions being reported if a txn is commited in the gap between the history being loded and the image zeroed...
        If ds.Tables("transactions").Rows.Count > 0 Then
            StartTxnID = ds.Tables("transactions").Rows(0)("transaction_id")
            EndTxnID = ds.Tables("transactions").Rows(ds.Tables("transactions").Rows.Count - 1)("transaction_id")
        End If

        ' then where it is populated with data for this station
        sql = "SELECT * FROM transactions WHERE transaction_station = " & StationID & " AND transaction_id > " & LastZTransID & " AND transaction_id <= " & EndTxnID & " ORDER BY transaction_id"
        da_transactions = New OleDbDataAdapter(sql, con)
        ' Fill adds to rows already in the table, so the all-station rows are cleared before
        ' refilling.
        ds.Tables("transactions").Rows.Clear()
        da_transactions.Fill(ds, "transactions")

        terminal_screen.WriteSysLog("<ZS> DBLOAD: ZScreen.LocalCashFloatData")

        'Get a list of all movements since the last reset (a reset will always occur on a z report or z reset command to pre-empt this lookup)
        Dim LastFloatDate As Date = Now()
        If Not IsDBNull(ds.Tables("settings").Rows(0)("z_last_reset_time")) Then LastFloatDate = ds.Tables("settings").Rows(0)("z_last_reset_time")
        ' Jet date literals are written between # marks in invariant yyyy/MM/dd format, so the
        ' query does not depend on regional settings.
        sql = ("SELECT * FROM terminal_float WHERE movement_time BETWEEN #" & LastFloatDate.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# AND #" & Now.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# ORDER BY movement_id")
        da_float = New OleDbDataAdapter(sql, con_settings)
        da_float.Fill(ds, "cash_movements")

        'Enable Opening of the cash drawer
        If ds.Tables("settings").Rows(0)("cash_drawer_enable") = True And ds.Tables("settings").Rows(0)("rs232_enable") = True Or ds.Tables("settings").Rows(0)("opos_drawer_enable") = True Then btn_drawer.Enabled = True Else btn_drawer.Enabled = False


        terminal_screen.btn_z.Text = "Z Report"
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Runs after CashUp_Load has filled the data. It either closes early or fills the report
    ''' header and computes the totals.
    ''' </summary>
    Private Sub CashUp_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'Ready to roll. Should we be?

        'We can't cash up if we don't have any data
        If ds.Tables("transactions").Rows.Count = 0 Then
            MsgBox("No transactions have been processed through this terminal since the last Z report was run." & vbCrLf & vbCrLf & _
            "Please process further transactions before running this report.", MsgBoxStyle.Information)
            Me.Close()
            Exit Sub
        End If


        TxnCount = ds.Tables("transactions").Rows.Count

        ' First Z on this till: it stores EndTxnID as the start of the next period and closes
        ' without a report. The flags stay false, so no float reset is recorded.
        If LastZTransID = 0 Then
            'This may be the first time that z has been run on this till; in any case, we cannot roll back before the txn table was emptied - we can of course only have one z reset command per site...

            'Commit the latest transaction ID as the last z txn
            Dim da_command_builder_settings As New OleDbCommandBuilder(da_settings)
            ds.Tables("settings").Rows(0)("z_last_trans_id") = EndTxnID
            da_settings.Update(ds, "settings")

            MsgBox("This is the first time you have attempted to run a Z report on this terminal.  The Z period will therefore " & _
                   "start from the last transaction that was processed (Txn ID: " & EndTxnID & ")." & vbCrLf & vbCrLf & _
                   "Subsequent transactions processed through this terminal will be included in the next Z period.", MsgBoxStyle.Information)

            Me.Close()
            Exit Sub
        End If

        'Set report overview
        txt_report_id.Text = ThisZID           'The current zreport ID
        txt_txn_from.Text = StartTxnID         'Last txn processed on this till! (Since last z)
        txt_txn_to.Text = EndTxnID         'Txn on this till at the point that the image is cleared and signalled last z (i.e count from array)

        ' A negative stored float is shown as 0.00, matching how the expected cash calculation
        ' ignores it.
        If StartingFloatValue >= 0 Then
            txt_float.Text = String.Format("{0:f}", StartingFloatValue)
        Else
            txt_float.Text = "0.00" 'Hack: to prevent most from confusing it...
        End If

        ' Setting this text raises txt_fixed_float_TextChanged. The removal field stays clear
        ' until actual cash is numeric.
        If ds.Tables("settings").Rows(0)("float_starting_value") >= 0 Then txt_fixed_float.Text = String.Format("{0:f}", ds.Tables("settings").Rows(0)("float_starting_value"))

        'Calculate cash-up total expected income
        CalculateCashUpTotals()

        ' Printing is available before submitting. Whether a submit is required is decided in
        ' btn_print_Click by FORCE_BALANCE.
        btn_submit.Enabled = True
        btn_print.Enabled = True
    End Sub

    ''' <summary>
    ''' Requires all three counted amounts. It freezes them, compares them with the expected
    ''' figures, shows signed discrepancies in colour, then refreshes both float reset calculations
    ''' from the now fixed counted cash.
    ''' </summary>
    Private Sub btn_submit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_submit.Click
        'Let's grab those actual values and start calculating away

        If Not IsNumeric(txt_actual_cash.Text) Or Not IsNumeric(txt_actual_cheques.Text) Or Not IsNumeric(txt_actual_cards.Text) Then
            MsgBox("All payment type values are required!", MsgBoxStyle.Information)
            Exit Sub
        End If

        'Fix a value and disable input
        txt_actual_cash.ReadOnly = True
        txt_actual_cheques.ReadOnly = True
        txt_actual_cards.ReadOnly = True

        ' Rewrites each count to two decimals so the receipt columns and later subtractions use
        ' the same text.
        txt_actual_cash.Text = String.Format("{0:f}", CDec(txt_actual_cash.Text))
        txt_actual_cheques.Text = String.Format("{0:f}", CDec(txt_actual_cheques.Text))
        txt_actual_cards.Text = String.Format("{0:f}", CDec(txt_actual_cards.Text))

        'Calculate cash difference - remember to incorporate the float value.
        'In the case of z-resets in the same operating period the final float value will be variable 
        If StartingFloatValue >= 0 Then
            txt_expected_cash.Text = String.Format("{0:f}", StartingFloatValue + TotalCash + TotalPayIns - TotalPayOuts)
        Else
            txt_expected_cash.Text = String.Format("{0:f}", TotalCash + TotalPayIns - TotalPayOuts)
        End If

        'Log the expected values
        txt_expected_cheques.Text = String.Format("{0:f}", TotalCheques)
        txt_expected_cards.Text = String.Format("{0:f}", TotalCards)

        'Difference calculations
        Dim CashCountDifference As Decimal = txt_actual_cash.Text - txt_expected_cash.Text
        Dim ChequeCountDifference As Decimal = txt_actual_cheques.Text - txt_expected_cheques.Text
        Dim CardCountDifference As Decimal = txt_actual_cards.Text - txt_expected_cards.Text


        ' UP means more was counted than expected; DOWN means less.
        If CashCountDifference > 0 Then
            txt_error_cash.Text = String.Format("{0:f}", Math.Abs(CashCountDifference)) + " UP"
        ElseIf CashCountDifference < 0 Then
            txt_error_cash.Text = String.Format("{0:f}", Math.Abs(CashCountDifference)) + " DOWN"
        Else
            txt_error_cash.Text = String.Format("{0:f}", 0)
        End If

        If ChequeCountDifference > 0 Then
            txt_error_cheques.Text = String.Format("{0:f}", Math.Abs(ChequeCountDifference)) + " UP"
        ElseIf ChequeCountDifference < 0 Then
            txt_error_cheques.Text = String.Format("{0:f}", Math.Abs(ChequeCountDifference)) + " DOWN"
        Else
            txt_error_cheques.Text = String.Format("{0:f}", 0)
        End If

        If CardCountDifference > 0 Then
            txt_error_cards.Text = String.Format("{0:f}", Math.Abs(CardCountDifference)) + " UP"
        ElseIf CardCountDifference < 0 Then
            txt_error_cards.Text = String.Format("{0:f}", Math.Abs(CardCountDifference)) + " DOWN"
        Else
            txt_error_cards.Text = String.Format("{0:f}", 0)
        End If

        If CashCountDifference <> 0 Then
            txt_error_cash.BackColor = Color.Red
            txt_error_cash.ForeColor = Color.White
        Else
            txt_error_cash.BackColor = Color.LightGreen
            txt_error_cash.ForeColor = Color.Black
        End If

        If ChequeCountDifference <> 0 Then
            txt_error_cheques.BackColor = Color.Red
            txt_error_cheques.ForeColor = Color.White
        Else
            txt_error_cheques.BackColor = Color.LightGreen
            txt_error_cheques.ForeColor = Color.Black
        End If

        If CardCountDifference <> 0 Then
            txt_error_cards.BackColor = Color.Red
            txt_error_cards.ForeColor = Color.White
        Else
            txt_error_cards.BackColor = Color.LightGreen
            txt_error_cards.ForeColor = Color.Black
        End If

        ' The total error is the net of the three differences. For example, +5.00 cash and -5.00
        ' cards nets to 0.00 in green while those two lines show red.
        txt_total_expected.Text = String.Format("{0:f}", CDec(txt_expected_cash.Text) + CDec(txt_expected_cheques.Text) + CDec(txt_expected_cards.Text))
        txt_total_actual.Text = String.Format("{0:f}", CDec(txt_actual_cash.Text) + CDec(txt_actual_cheques.Text) + CDec(txt_actual_cards.Text))
        If (CashCountDifference + ChequeCountDifference + CardCountDifference) > 0 Then
            txt_total_error.Text = String.Format("{0:f}", Math.Abs(CashCountDifference + ChequeCountDifference + CardCountDifference)) & " UP"
            txt_total_error.BackColor = Color.Red
            txt_total_error.ForeColor = Color.White
        ElseIf (CashCountDifference + ChequeCountDifference + CardCountDifference) < 0 Then
            txt_total_error.Text = String.Format("{0:f}", Math.Abs(CashCountDifference + ChequeCountDifference + CardCountDifference)) & " DOWN"
            txt_total_error.BackColor = Color.Red
            txt_total_error.ForeColor = Color.White
        Else
            txt_total_error.Text = String.Format("{0:f}", 0)
            txt_total_error.BackColor = Color.LightGreen
            txt_total_error.ForeColor = Color.Black
        End If

        ' Submit is disabled so the counts cannot be resubmitted. BalanceSubmitted makes closing
        ' commit the reset.
        btn_print.Enabled = True
        btn_submit.Enabled = False
        BalanceSubmitted = True

        ' These recalculate the reset fields now that actual cash is numeric.
        CalculateFixedFloat()
        CalculateVariableFloat()

    End Sub

    Private Sub CashUp_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        txt_actual_cash.Focus()
    End Sub

    ''' <summary>
    ''' Writes the report to Working\cashup_receipt.txt, then reads it back and sends it to the
    ''' serial port or the OPOS printer. ReceiptPrinted is set only when sending succeeds.
    ''' </summary>
    Private Sub btn_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_print.Click
        'Print a receipt of the gzreport and the cashup table

        If Not ds.Tables("settings").Rows(0)("rs232_enable") Then
            MsgBox("The slip receipt printer is not enabled for this terminal!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' The balance is forced only when the ExtendedConfig document exists, has a FORCE_BALANCE
        ' element and that element parses as true.
        If Not IsNothing(terminal_screen.ExtendedConfig) Then
            If Not IsNothing(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("FORCE_BALANCE")) Then
                If CBool(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("FORCE_BALANCE").InnerText) = True Then
                    If BalanceSubmitted = False Then
                        MsgBox("You must first submit the payment balance figures for this till before printing a Z report.", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If
            End If
        End If

        btn_print.Text = "Printing..."
        terminal_screen.WriteSysLog("<ZS> Z Receipt Print Request")

        'Get user who commited this z operation - for debug purposes only
        Dim UserDisplayName As String

        ' Opening the file with this constructor overwrites the previous receipt, so each print
        ' starts fresh.
        Dim ReceiptFile As New IO.StreamWriter(terminal_screen.path & "\Working\cashup_receipt.txt")

        If IsNothing(terminal_screen.selected_user) Then UserDisplayName = "None" Else UserDisplayName = terminal_screen.selected_user(0)("user_display_name")

        ' These are the column positions for the audit table. WhiteSpace(n) returns n+1 spaces.
        ' For example, "Cash" (4 characters) plus WhiteSpace(7-4) gives 8 characters before the
        ' expected value. Text already past a column gets no padding.
        Dim col1, col2, col3 As Integer
        col1 = 7
        col2 = 18
        col3 = 28

        Dim CashUp_Cash As String = ""
        Dim CashUp_Cheques As String = ""
        Dim CashUp_Cards As String = ""
        Dim CashUp_Totals As String = ""

        CashUp_Cash = "Cash"
        CashUp_Cash = CashUp_Cash + WhiteSpace(col1 - CashUp_Cash.Length) + txt_expected_cash.Text
        CashUp_Cash = CashUp_Cash + WhiteSpace(col2 - CashUp_Cash.Length) + txt_actual_cash.Text
        CashUp_Cash = CashUp_Cash + WhiteSpace(col3 - CashUp_Cash.Length) + txt_error_cash.Text

        CashUp_Cheques = "Cheques"
        CashUp_Cheques = CashUp_Cheques + WhiteSpace(col1 - CashUp_Cheques.Length) + txt_expected_cheques.Text
        CashUp_Cheques = CashUp_Cheques + WhiteSpace(col2 - CashUp_Cheques.Length) + txt_actual_cheques.Text
        CashUp_Cheques = CashUp_Cheques + WhiteSpace(col3 - CashUp_Cheques.Length) + txt_error_cheques.Text

        CashUp_Cards = "Cards"
        CashUp_Cards = CashUp_Cards + WhiteSpace(col1 - CashUp_Cards.Length) + txt_expected_cards.Text
        CashUp_Cards = CashUp_Cards + WhiteSpace(col2 - CashUp_Cards.Length) + txt_actual_cards.Text
        CashUp_Cards = CashUp_Cards + WhiteSpace(col3 - CashUp_Cards.Length) + txt_error_cards.Text

        CashUp_Totals = "Total"
        CashUp_Totals = CashUp_Totals + WhiteSpace(col1 - CashUp_Totals.Length) + txt_total_expected.Text
        CashUp_Totals = CashUp_Totals + WhiteSpace(col2 - CashUp_Totals.Length) + txt_total_actual.Text
        CashUp_Totals = CashUp_Totals + WhiteSpace(col3 - CashUp_Totals.Length) + txt_total_error.Text

        ReceiptFile.WriteLine("########################################")
        ReceiptFile.WriteLine("#   System Z Report / Balance Audit    #")
        ReceiptFile.WriteLine("########################################")
        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine("       Till ID: " & StationID)
        ReceiptFile.WriteLine("     Report ID: " & txt_report_id.Text)
        ReceiptFile.WriteLine("   Report Time: " & Now())
        ReceiptFile.WriteLine("     Till User: " & UserDisplayName)
        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine("  Start Txn ID: " & StartTxnID)
        ReceiptFile.WriteLine("    End Txn ID: " & EndTxnID)
        ReceiptFile.WriteLine("     Txn Count: " & TxnCount)
        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine("Starting Float: " & txt_float.Text)
        ReceiptFile.WriteLine()

        ReceiptFile.WriteLine("Sales")
        ReceiptFile.WriteLine("----------------------------------------")

        Dim TotalSaleExcludingCharges As Decimal = 0
        ' Each rate line is right-aligned with {0,22}{1,10}: the label in 22 characters and the
        ' value in 10.
        For Each Row As KeyValuePair(Of Decimal, Decimal) In TotalHistoryTable
            ReceiptFile.WriteLine("{0,22}{1,10}", "Total Goods @ " & Row.Key & "%: ", String.Format("{0:f}", Row.Value))
            TotalSaleExcludingCharges = TotalSaleExcludingCharges + Row.Value
        Next
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Goods: ", String.Format("{0:f}", TotalSaleExcludingCharges))

        ReceiptFile.WriteLine()

        ReceiptFile.WriteLine(TaxLabel & " On Sales")
        ReceiptFile.WriteLine("----------------------------------------")
        Dim TotalTaxExcludingCharges As Decimal = 0
        For Each Row As KeyValuePair(Of Decimal, Decimal) In BatchVATTable
            ReceiptFile.WriteLine("{0,22}{1,10}", "Total " & TaxLabel & " @ " & Row.Key & "%: ", String.Format("{0:f}", Row.Value))
            TotalTaxExcludingCharges = TotalTaxExcludingCharges + Row.Value
        Next
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total " & TaxLabel & ": ", String.Format("{0:f}", TotalTaxExcludingCharges))

        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine("Charges")
        ReceiptFile.WriteLine("----------------------------------------")
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Charges: ", String.Format("{0:f}", TotalCharges))
        ReceiptFile.WriteLine()

        ReceiptFile.WriteLine("Gross Sales")
        ReceiptFile.WriteLine("----------------------------------------")
        ' Gross sales are the summed per-rate goods totals plus charges. Tax is printed separately
        ' and not added here.
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Sales: ", String.Format("{0:f}", TotalSaleExcludingCharges + TotalCharges))


        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine("Payments Received")
        ReceiptFile.WriteLine("----------------------------------------")
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Cash: ", TotalCash.ToString("0.00"))
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Cheques: ", TotalCheques.ToString("0.00"))
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Cards: ", TotalCards.ToString("0.00"))
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Part-Ex Goods: ", TotalPartEx.ToString("0.00"))
        ' The custom payment line is left out when its name is set to "-1".
        If (Not ds.Tables("settings").Rows(0)("custom_pay_name_1") = "-1") Then ReceiptFile.WriteLine("{0,22}{1,10}", "Total " & ds.Tables("settings").Rows(0)("custom_pay_name_1") & ": ", TotalCustom.ToString("0.00"))

        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine("Accounts")
        ReceiptFile.WriteLine("----------------------------------------")
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total On Accounts: ", String.Format("{0:f}", TotalOnAccount))
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total Off Accounts: ", String.Format("{0:f}", TotalOffAccount))

        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine("Manual Cash Movements")
        ReceiptFile.WriteLine("----------------------------------------")
        ReceiptFile.WriteLine("{0,22}{1,10}", "Pay-Ins: ", String.Format("{0:f}", TotalPayIns))
        ReceiptFile.WriteLine("{0,22}{1,10}", "Pay-Outs: ", String.Format("{0:f}", TotalPayOuts))

        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine("No Sales")
        ReceiptFile.WriteLine("----------------------------------------")
        ReceiptFile.WriteLine("{0,22}{1,10}", "Total NO SALES: ", TotalNoSales)

        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine("Till Balance Audit")
        ReceiptFile.WriteLine("----------------------------------------")
        ReceiptFile.WriteLine("Type    Expected   Actual    Discrepancy")
        ReceiptFile.WriteLine("--------+----------+---------+----------")
        ReceiptFile.WriteLine(CashUp_Cash)
        ReceiptFile.WriteLine(CashUp_Cheques)
        ReceiptFile.WriteLine(CashUp_Cards)
        ReceiptFile.WriteLine("--------+----------+---------+----------")
        ReceiptFile.WriteLine(CashUp_Totals)
        ReceiptFile.WriteLine("--------+----------+---------+----------")
        ReceiptFile.WriteLine()

        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine()
        ReceiptFile.WriteLine()
        ' The writer is closed before the file is read back, so all text is flushed to disk.
        ReceiptFile.Close()


        Dim ReceiptStream As IO.StreamReader = Nothing
        Try
            ReceiptStream = New IO.StreamReader(terminal_screen.path & "\Working\cashup_receipt.txt")

            ' When OPOS is disabled, raw text goes to printer_port. The cut is sent as the
            ' comma-separated numeric codes in printer_codes.cut_code, each written as one
            ' character.
            If Not ds.Tables("settings").Rows(0)("opos_printer_enable") Then
                terminal_screen.printer_port.Write(ReceiptStream.ReadToEnd())
                If ds.Tables("settings").Rows(0)("autocut_enable") Then
                    For Each code As String In Split(printer_codes.cut_code, ",")
                        terminal_screen.printer_port.Write(ChrW(CInt(code)))
                    Next code
                End If
            Else
                ' OPOS path: the text is printed on the receipt station, and CutPaper(100)
                ' requests a full cut.
                OPOS.opos_printer.PrintNormal(PrinterStation.Receipt, ReceiptStream.ReadToEnd())
                If ds.Tables("settings").Rows(0)("autocut_enable") Then
                    OPOS.opos_printer.CutPaper(100)
                End If
            End If

            ReceiptStream.Close()

            ' Set only after the print succeeded. Closing then commits the reset without the "not
            ' printed" warning.
            ReceiptPrinted = True
            btn_print.Text = "Print Z Receipt"

            txt_actual_cash.Enabled = False
            txt_actual_cheques.Enabled = False
            txt_actual_cards.Enabled = False

        Catch ex As Exception
            If ReceiptStream IsNot Nothing Then ReceiptStream.Close()
            btn_print.Text = "Print Z Receipt"
            MsgBox("A printing error occured!" & vbCr & vbCr & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the drawer and then records a no-sale through terminal_screen.
    ''' </summary>
    Private Sub btn_drawer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_drawer.Click
        'Open the drawer
        terminal_screen.open_drawer()
        terminal_screen.WriteNoSale()
    End Sub

    Private Sub txt_actual_cash_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_actual_cash.KeyPress
        ' Enter is swallowed and moves focus to the next count field. The cards field has no such
        ' handler.
        If e.KeyChar = Chr(Keys.Enter) Then e.Handled = True : txt_actual_cheques.Focus()
    End Sub

    Private Sub txt_actual_cheques_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_actual_cheques.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then e.Handled = True : txt_actual_cards.Focus()
    End Sub

    ''' <summary>
    ''' Returns Spaces+1 spaces, because the loop runs for counts 0 through Spaces. Zero gives one
    ''' space and any negative value gives an empty string.
    ''' </summary>
    Private Function WhiteSpace(ByVal Spaces As Integer) As String
        Dim count As Integer
        count = 0
        WhiteSpace = ""
        Do Until count > Spaces
            WhiteSpace = WhiteSpace + " "
            count = count + 1
        Loop
    End Function

    ''' <summary>
    ''' Each transaction_payment_type is a comma list of "Type=amount" entries or "NO SALE". For
    ''' example, "Cash=20.00,Change=5.00" adds 15.00 to TotalCash. Entries without "=" or with a
    ''' non-numeric amount are skipped, as are unknown types. Credit and debit cards share one
    ''' total.
    ''' </summary>
    Private Sub CalculateCashUpTotals()
        For Each Row As DataRow In ds.Tables("transactions").Rows

            TotalCharges += Row("transaction_charge_value")

            Dim PaymentDetails() As String = Split(Row("transaction_payment_type"), ",")

            For Each Payment As String In PaymentDetails
                If Payment.Contains("=") Then
                    Dim PayType() As String = Split(Payment, "=")

                    If IsNumeric(PayType(1)) Then
                        Select Case PayType(0)
                            Case "Cash"
                                TotalCash += PayType(1)
                            Case "Cheque"
                                TotalCheques += PayType(1)
                            Case "Credit Card"
                                TotalCards += PayType(1)
                            Case "Debit Card"
                                TotalCards += PayType(1)
                            Case "Account"
                                ' Positive account amounts count as on-account. Zero or negative
                                ' amounts add their magnitude to off-account.
                                If PayType(1) > 0 Then
                                    TotalOnAccount += PayType(1)
                                Else
                                    TotalOffAccount += Math.Abs(CDec(PayType(1)))
                                End If
                            Case "Part-Ex"
                                TotalPartEx += PayType(1)
                            Case "Custom"
                                TotalCustom += PayType(1)
                            Case "Change"
                                TotalCash -= PayType(1)
                        End Select
                    End If

                ElseIf Payment = "NO SALE" Then
                    TotalNoSales += 1

                End If

            Next

        Next

        ' Builds the per-rate goods and tax tables for the receipt from the same transaction rows.
        CalculateVATGroups(ds.Tables("transactions").Rows)

        'Add pay-in/outs
        For Each Row As DataRow In ds.Tables("cash_movements").Rows
            ' Z reset movements written by btn_close_Click are excluded. Positive values are
            ' pay-ins; others are negated into pay-outs, so zero adds nothing.
            If Not Row("movement_text").ToString.Contains("Z RESET >> ") Then
                If Row("movement_value") > 0 Then
                    TotalPayIns += Row("movement_value")
                Else
                    TotalPayOuts -= Row("movement_value")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' For each transaction it sums line_total + discount_value per rate, applies the transaction's
    ''' header discount percentage, and rounds to two decimals. It adds the result into
    ''' TotalHistoryTable, then derives tax per non-zero rate. For example, 50.00 at 10% header
    ''' discount gives 45.00.
    ''' </summary>
    Private Sub CalculateVATGroups(ByVal VATTransactions As DataRowCollection)

        'We can use this to serve two purposes - define the VAT lines for the reciept if required or serve as the base table for re-printing the receipt...

        'Load transactions from the selected range...
        'Start by looping through the da_historical table
        TotalHistoryTable.Clear()
        BatchVATTable.Clear()
        Dim TxnTotalAmount As Decimal


        For Each Transaction As DataRow In VATTransactions
            CreateItemTable(Transaction)

            vat_table.Clear()

            For Each Row As DataRow In ItemData.Rows
                If vat_table.ContainsKey(Row("vat_rate")) Then
                    vat_table(Row("vat_rate")) += (Row.Item("line_total") + Row.Item("discount_value"))
                Else
                    vat_table.Add(Row("vat_rate"), Row.Item("line_total") + Row.Item("discount_value"))
                End If
            Next

            ' Then pass through each item to list the tax groups....
            For Each Row As KeyValuePair(Of Decimal, Decimal) In vat_table
                ' Each transaction needs to take care of any header level discounts/surcharges (apply them to all items proportionately)
                TxnTotalAmount = String.Format("{0:f}", (Row.Value * (1 - (Transaction("transaction_discount") / 100))))
                ' A rate is added only when its first amount is non-zero. Later amounts, including
                ' zeros, add into the existing key.
                If TotalHistoryTable.ContainsKey(Row.Key) Then
                    TotalHistoryTable(Row.Key) += TxnTotalAmount
                ElseIf TxnTotalAmount <> 0 Then
                    TotalHistoryTable.Add(Row.Key, TxnTotalAmount)
                End If
            Next

        Next

        '... so now we have to build the batched vat mode (additive) using the complete history table
        For Each Row As KeyValuePair(Of Decimal, Decimal) In TotalHistoryTable
            ' Zero-rated goods appear in the goods totals but get no tax line.
            If Row.Key <> 0 Then

                ' Inclusive prices extract tax: 120.00 at 20% gives 120 - 120/1.2 = 20.00.
                ' Exclusive prices add it: 100.00 at 20% gives 120 - 100 = 20.00.
                If ds.Tables("settings").Rows(0)("till_vat_inclusive") = True Then
                    BatchVATTable.Add(Row.Key, String.Format("{0:f}", (Row.Value - (Row.Value / (1 + (Row.Key * 0.01)))) * 100 / 100)) 'We need to remove VAT as it is inc in the total!!
                Else
                    BatchVATTable.Add(Row.Key, String.Format("{0:f}", (((Row.Value * (1 + (Row.Key / 100))) - Row.Value) * (100)) / 100)) 'else we need to add VAT!
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Fills the shared ItemData from transaction_items: items are comma-separated and fields are
    ''' pipe-separated. Three layouts are accepted: 10, 9 or 7 fields. The columns are created on
    ''' the first call only, and every call clears the rows.
    ''' </summary>
    Private Sub CreateItemTable(ByVal Transaction As DataRow)
        'This function takes the global active transaction string and parses it into the table data for display
        'YES, I KNOW THAT THIS IS HUGELY INEFFICIENT, but at least it will fit onto the available stack space!

        ItemData.Rows.Clear()

        If ItemData.Columns.Count = 0 Then
            ItemData.Columns.Add("code")
            ItemData.Columns.Add("description")
            ItemData.Columns.Add("unit_price").DataType = Type.GetType("System.Decimal")
            ItemData.Columns.Add("line_total").DataType = Type.GetType("System.Decimal")
            ItemData.Columns.Add("vat_rate").DataType = Type.GetType("System.Decimal")
            ItemData.Columns.Add("quantity").DataType = Type.GetType("System.Decimal")
            ItemData.Columns.Add("measure")
            ItemData.Columns.Add("discount_text")
            ItemData.Columns.Add("discount_value").DataType = Type.GetType("System.Decimal")
            ItemData.Columns.Add("line_note")
        End If

        For Each ItemLine As String In Split(Transaction("transaction_items"), ",")
            Dim ItemFields() As String = Split(ItemLine, "|")
            ' 10 fields end with line_note. The 9-field form drops the note.
            If ItemFields.Length = 10 Then
                Dim newrow As DataRow = ItemData.NewRow
                newrow("code") = ItemFields(0)
                newrow("description") = ItemFields(1)
                newrow("discount_text") = ItemFields(2)
                newrow("quantity") = ItemFields(3)
                newrow("unit_price") = ItemFields(4)
                newrow("line_total") = ItemFields(5)
                newrow("vat_rate") = ItemFields(6)
                newrow("measure") = ItemFields(7)
                newrow("discount_value") = ItemFields(8)
                newrow("line_note") = ItemFields(9)
                ItemData.Rows.Add(newrow)
            ElseIf ItemFields.Length = 9 Then
                Dim newrow As DataRow = ItemData.NewRow
                newrow("code") = ItemFields(0)
                newrow("description") = ItemFields(1)
                newrow("discount_text") = ItemFields(2)
                newrow("quantity") = ItemFields(3)
                newrow("unit_price") = ItemFields(4)
                newrow("line_total") = ItemFields(5)
                newrow("vat_rate") = ItemFields(6)
                newrow("measure") = ItemFields(7)
                newrow("discount_value") = ItemFields(8)
                ItemData.Rows.Add(newrow)
            ElseIf ItemFields.Length = 7 Then
                Dim newrow As DataRow = ItemData.NewRow
                newrow("code") = ItemFields(0)
                newrow("description") = ItemFields(1)
                newrow("quantity") = ItemFields(2)
                newrow("unit_price") = ItemFields(3)
                newrow("line_total") = ItemFields(4)
                newrow("vat_rate") = ItemFields(5)
                newrow("measure") = ItemFields(6)
                newrow("discount_value") = 0
                ItemData.Rows.Add(newrow)
            Else
                ' Any other field count stops parsing this transaction. Lines already added remain
                ' in ItemData and are still summed by the caller.
                MsgBox("Product details are invalid for transaction " & Transaction("transaction_id") & ".", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Next


    End Sub

    ''' <summary>
    ''' Recomputes the required removal each time the fixed float text changes.
    ''' </summary>
    Private Sub txt_fixed_float_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_fixed_float.TextChanged
        'If the user specifies a value in the fixed field then work out the required removal value
        'If they clear this field then clear the removal field as well
        CalculateFixedFloat()
    End Sub

    ''' <summary>
    ''' Recomputes the resulting float each time the removal text changes.
    ''' </summary>
    Private Sub txt_removal_value_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_removal_value.TextChanged
        'If the user specifies a value in the removal field then work out the resulting float value
        'If they clear this field then clear the float field as well
        CalculateVariableFloat()
    End Sub

    ''' <summary>
    ''' Removal = counted cash - fixed float. For example, 250.00 - 100.00 = 150.00. The field
    ''' clears unless both are numeric, so it stays empty before counted cash is entered.
    ''' </summary>
    Private Sub CalculateFixedFloat()
        If IsNumeric(txt_actual_cash.Text) And IsNumeric(txt_fixed_float.Text) Then
            txt_required_removal.Text = String.Format("{0:f}", txt_actual_cash.Text - txt_fixed_float.Text)
        Else
            txt_required_removal.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Resulting float = counted cash - removal. For example, 250.00 - 200.00 = 50.00. The field
    ''' clears unless both are numeric.
    ''' </summary>
    Private Sub CalculateVariableFloat()
        If IsNumeric(txt_actual_cash.Text) And IsNumeric(txt_removal_value.Text) Then
            txt_removal_float.Text = String.Format("{0:f}", txt_actual_cash.Text - txt_removal_value.Text)
        Else
            txt_removal_float.Clear()
        End If
    End Sub


End Class
