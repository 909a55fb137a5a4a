' Completes part-exchange and custom tender payments for the MultiTender form and records what
' they change: receipt printing, customer display and drawer requests, stock amendment, the cash
' float and customer account entries. ProcessPartEx and ProcessCustom follow one pattern. They
' mark the tender row green and, on the last payment, finalise the sale and print the receipt.
' They ask TransactionWorker to show change or kick the drawer, then block until the drawer has
' been opened and shut or the confirm button has been pressed and released, and turn the row blue.
' On the last payment both pass the negated change to UpdateFloat, which writes the clamped float
' to settings.mdb; ReferenceToAccount and ProcessAccPayment append rows to the accounts table
' through da_accounts, and the EFT handlers save receipt text to a file before requesting it be
' printed.
Imports System.Data.OleDb
Imports System.Math
Imports System.Threading

Partial Public Class MultiTender
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' LastPayment decides whether this tender closes the sale: only then is the transaction
  ''' finalised, the receipt printed, stock amended and the float changed. Every branch ends by
  ''' blocking until the operator acts, so the caller resumes only after the drawer is shut or
  ''' Complete Sale is released.
  ''' </summary>
  Private Sub ProcessPartEx(ByVal LastPayment As Boolean)
    ' For a numeric value, comparing with Nothing compares with zero, so a zero part-ex value
    ' skips the whole method, including the row highlight.
    If PartExValue <> Nothing Then
      terminal_screen.WriteSysLog("<PS> Begin ProcessPartEx (" & PartExValue & ")")

      ' Green marks the Part-Ex row as in progress until the operator has finished, when it is set
      ' back to SteelBlue.
      Me.lv_payments.FindItemWithText("Part-Ex").BackColor = Color.MediumSeaGreen

      If LastPayment = True Then
        TransactionFinalised = True
        PrintTransactionReceipt()
      End If

      ' VB's And does not short-circuit, so txt_change is converted even when the display is
      ' disabled and must hold a number; change is only shown when it is zero or positive.
      If ds.Tables("settings").Rows(0).Item("display_enable") = True And CDbl(Me.txt_change.Text) >= 0 Then TransactionWorker.ReportProgress(0, "VFD CHANGE")

      ' And binds tighter than Or, so this reads as (cash drawer and RS232) or OPOS drawer; an
      ' enabled OPOS drawer kicks the drawer whatever the other two settings are.
      If ds.Tables("settings").Rows(0).Item("cash_drawer_enable") = True And ds.Tables("settings").Rows(0).Item("rs232_enable") = True Or ds.Tables("settings").Rows(0).Item("opos_drawer_enable") = True Then
        TransactionWorker.ReportProgress(0, "KICK DRAWER")

        If LastPayment = True Then
          'Add any credit value to the tender cash float...
          If terminal_screen.training_mode = False And terminal_screen.IsAccountPayment = False Then AmmendStockLevels()
          ' The change is negated so that change handed out lowers the float: change of 2.50 calls
          ' UpdateFloat(-2.50), and zero change leaves it untouched.
          Call UpdateFloat(-CDec(Me.txt_change.Text))
        End If

        ' Completion waits on DrawerStatus when drawer monitoring is on or the OPOS drawer timer
        ' is running; otherwise it waits on the confirm button.
        If ds.Tables("settings").Rows(0).Item("cash_drawer_monitor") = True Or terminal_screen.timer_opos_drawer.Enabled = True Then

          ' A negative value means money goes back to the customer, so the amount is passed
          ' through Abs to keep the minus sign out of the currency text.
          If PartExValue >= 0 Then
            Me.lab_instructions.Text = "Please take exchange goods value of " & String.Format("{0:c}", PartExValue) & ", give change value (shown above) and close the cash drawer when ready."
          Else
            Me.lab_instructions.Text = "Please refund exchange goods value of " & String.Format("{0:c}", Abs(PartExValue)) & " and close the cash drawer when ready."
          End If

          'Wait up to 7 seconds for the cash drawer to open...
          For i = 0 To 14
            ' Up to fifteen checks 500 ms apart; once the drawer reports Open, the inner loop
            ' polls every 200 ms until it no longer does, so the loop ends only after the drawer
            ' has been shut.
            If terminal_screen.DrawerStatus = "Open" Then
              While terminal_screen.DrawerStatus = "Open"
                Thread.Sleep(200)
              End While

              'Reset background back to sucess colour indicating that the transaction can be
              'processed and finalised...
              Me.lv_payments.FindItemWithText("Part-Ex").BackColor = Color.SteelBlue

              Exit For
            Else
              Thread.Sleep(500)

              ' The warning appears on the fifteenth failed check; the loop then ends and the
              ' method still reaches the final recolour below.
              If i = 14 Then
                MsgBox("Cash drawer was not detected open when expected!", MsgBoxStyle.Exclamation)
              End If
            End If
          Next

        Else
          If PartExValue >= 0 Then
            Me.lab_instructions.Text = "Please take exchange goods value of " & String.Format("{0:c}", PartExValue) & ", give change value (shown above) and press 'Complete Sale' when ready."
          Else
            Me.lab_instructions.Text = "Please refund exchange goods value of " & String.Format("{0:c}", Abs(PartExValue)) & " and press 'Complete Sale' when ready."
          End If

          Thread.Sleep(500)
          ' Waiting for a press and then for its release consumes the whole press, so a button
          ' still held down cannot satisfy a later wait; both loops block the calling thread until
          ' Pressed changes.
          While Me.btn_confirm.Pressed = False : Thread.Sleep(50) : End While
          While Me.btn_confirm.Pressed = True : Thread.Sleep(50) : End While
        End If
      Else
        ' With no drawer to kick, the operator always confirms with the button; the float is still
        ' adjusted on the last payment.
        If PartExValue >= 0 Then
          Me.lab_instructions.Text = "Please take exchange goods value of " & String.Format("{0:c}", PartExValue) & ", give change value (shown above) and press 'Complete Sale' when ready."
        Else
          Me.lab_instructions.Text = "Please refund exchange goods value of " & String.Format("{0:c}", Abs(PartExValue)) & " and press 'Complete Sale' when ready."
        End If

        If LastPayment = True Then
          'Add any credit value to the tender cash float...
          If terminal_screen.training_mode = False And terminal_screen.IsAccountPayment = False Then AmmendStockLevels()
          Call UpdateFloat(-CDec(Me.txt_change.Text))
        End If

        Thread.Sleep(500)
        While Me.btn_confirm.Pressed = False : Thread.Sleep(50) : End While
        While Me.btn_confirm.Pressed = True : Thread.Sleep(50) : End While
      End If

      'Reset background back to sucess colour indicating that the transaction can be
      'processed and finalised...
      Me.lv_payments.FindItemWithText("Part-Ex").BackColor = Color.SteelBlue
    End If
  End Sub

  Private Sub ProcessCustom(ByVal LastPayment As Boolean)
    ' Same flow as ProcessPartEx, for the tender whose row name and drawer setting come from
    ' custom_pay_name_1 and custom_pay_drawer_1; the row is looked up by that configured name.
    If CustomValue <> Nothing Then
      terminal_screen.WriteSysLog("<PS> Begin ProcessCustom (" & CustomValue & ")")

      Me.lv_payments.FindItemWithText(ds.Tables("settings").Rows(0).Item("custom_pay_name_1")).BackColor = Color.MediumSeaGreen

      If LastPayment = True Then
        TransactionFinalised = True
        PrintTransactionReceipt()
      End If

      If ds.Tables("settings").Rows(0).Item("display_enable") = True And CDbl(Me.txt_change.Text) >= 0 Then TransactionWorker.ReportProgress(0, "VFD CHANGE")

      ' Both drawer paths require custom_pay_drawer_1, as (cash drawer and RS232 and custom
      ' drawer) or (OPOS and custom drawer), so a custom tender without it goes straight to the
      ' button wait.
      If ds.Tables("settings").Rows(0).Item("cash_drawer_enable") = True And ds.Tables("settings").Rows(0).Item("rs232_enable") = True And ds.Tables("settings").Rows(0).Item("custom_pay_drawer_1") = True Or (ds.Tables("settings").Rows(0).Item("opos_drawer_enable") And ds.Tables("settings").Rows(0).Item("custom_pay_drawer_1") = True) = True Then
        TransactionWorker.ReportProgress(0, "KICK DRAWER")

        If LastPayment = True Then
          'Add any credit value to the tender cash float...
          If terminal_screen.training_mode = False And terminal_screen.IsAccountPayment = False Then AmmendStockLevels()
          Call UpdateFloat(-CDec(Me.txt_change.Text))
        End If

        If ds.Tables("settings").Rows(0).Item("cash_drawer_monitor") = True Or terminal_screen.timer_opos_drawer.Enabled = True Then

          If CustomValue >= 0 Then
            Me.lab_instructions.Text = "Please take payment value of " & String.Format("{0:c}", CustomValue) & ", give change value (shown above) and close the cash drawer when ready."
          Else
            Me.lab_instructions.Text = "Please refund value of " & String.Format("{0:c}", Abs(CustomValue)) & " and close the cash drawer when ready."
          End If

          'Wait up to 7 seconds for the cash drawer to open...
          For i = 0 To 14
            If terminal_screen.DrawerStatus = "Open" Then
              While terminal_screen.DrawerStatus = "Open"
                Thread.Sleep(200)
              End While

              'Reset background back to sucess colour indicating that the transaction can be
              'processed and finalised...
              Me.lv_payments.FindItemWithText(ds.Tables("settings").Rows(0).Item("custom_pay_name_1")).BackColor = Color.SteelBlue

              ' Exit Sub returns at once; the row was already recoloured just above, so skipping
              ' the final recolour changes nothing.
              Exit Sub
            Else
              Thread.Sleep(500)

              If i = 14 Then
                MsgBox("Cash drawer was not detected open when expected!", MsgBoxStyle.Exclamation)
              End If
            End If
          Next

        Else
          If CustomValue >= 0 Then
            Me.lab_instructions.Text = "Please take payment value of " & String.Format("{0:c}", CustomValue) & ", give change value (shown above) and press 'Complete Sale' when ready."
          Else
            Me.lab_instructions.Text = "Please refund value of " & String.Format("{0:c}", Abs(CustomValue)) & " and press 'Complete Sale' when ready."
          End If

          ' This path pauses 1000 ms before polling the button, where ProcessPartEx pauses 500 ms.
          Thread.Sleep(1000)
          While Me.btn_confirm.Pressed = False : Thread.Sleep(50) : End While
          While Me.btn_confirm.Pressed = True : Thread.Sleep(50) : End While
        End If
      Else
        If CustomValue >= 0 Then
          Me.lab_instructions.Text = "Please take payment value of " & String.Format("{0:c}", CustomValue) & ", give change value (shown above) and press 'Complete Sale' when ready."
        Else
          Me.lab_instructions.Text = "Please refund value of " & String.Format("{0:c}", Abs(CustomValue)) & " and press 'Complete Sale' when ready."
        End If

        If LastPayment = True Then
          'Add any credit value to the tender cash float...
          If terminal_screen.training_mode = False And terminal_screen.IsAccountPayment = False Then AmmendStockLevels()
          Call UpdateFloat(-CDec(Me.txt_change.Text))
        End If

        Thread.Sleep(1000)
        While Me.btn_confirm.Pressed = False : Thread.Sleep(50) : End While
        While Me.btn_confirm.Pressed = True : Thread.Sleep(50) : End While
      End If

      'Reset background back to sucess colour indicating that the transaction can be
      'processed and finalised...
      Me.lv_payments.FindItemWithText(ds.Tables("settings").Rows(0).Item("custom_pay_name_1")).BackColor = Color.SteelBlue
    End If
  End Sub

  ''' <summary>
  ''' Adds Value to the stored cash float and writes the result to the settings database; a zero
  ''' Value returns immediately, without logging.
  ''' </summary>
  Private Sub UpdateFloat(ByVal Value As Decimal)
    Dim new_cash As Decimal

    If Value = 0 Then Exit Sub

    ' A negative float in memory is reset to zero before the sum: a float of -3.00 with Value 5.00
    ' gives 5.00, not 2.00.
    If ds.Tables("settings").Rows(0).Item("float_value") < 0 Then ds.Tables("settings").Rows(0).Item("float_value") = 0

    'Wrap within a precautionary network fail barrier...
    Try
      Dim con As New OleDbConnection

      ' Formatting with {0:f} and parsing back rounds the sum to the culture's default decimals
      ' (two in common cultures), then it is clamped to 0..10000: 150.00 with Value -2.50 gives
      ' 147.50, and 5.00 with -8.00 gives 0.
      new_cash = CDec(String.Format("{0:f}", ds.Tables("settings").Rows(0).Item("float_value") + Value))

      If new_cash < 0 Then new_cash = 0
      If new_cash > 10000 Then new_cash = 10000

      con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\settings.mdb"

      ' sql is a form-level field shared with ProcessAccPayment, not a local.
      sql = "UPDATE settings SET float_value = ? WHERE settings_id = 1"

      Using con
        con.Open()
        Dim cmd As New OleDbCommand(sql, con)
        ' OleDb binds ? placeholders by position, so the parameter name is only a label.
        cmd.Parameters.Add("@float_value", OleDbType.Currency).Value = new_cash
        cmd.ExecuteNonQuery()
      End Using

      terminal_screen.WriteSysLog("<PS> Begin UpdateFloat (" & Value & " >> " & new_cash & ")")
    Catch ex As Exception
      MsgBox("An error occurred whilst updating the terminal's cash float value!" & ControlChars.CrLf & ControlChars.CrLf & ex.Message, MsgBoxStyle.Exclamation)
    End Try
  End Sub

  ''' <summary>
  ''' Adds a cash sale or refund entry to the selected customer's account history from the totals
  ''' already worked out for this transaction; nothing happens when no account is selected.
  ''' </summary>
  Private Sub ReferenceToAccount()
    If account_selected = True Then
      'Reference this transaction to the customer's account...
      Dim cb As New OleDbCommandBuilder(Me.da_accounts)
      Dim customer_payment_row As DataRow

      customer_payment_row = ds.Tables("accounts").NewRow

      customer_payment_row.Item("customer_acc_number") = Me.selected_account.Item("customer_acc_number")

      ' A negative grand total records a refund; zero or positive records a sale.
      If GrandTotal < 0 Then
        customer_payment_row.Item("transaction_type") = "ACC CASH REFUND"
        customer_payment_row.Item("transaction_text") = "Cash Refund"
      Else
        customer_payment_row.Item("transaction_type") = "ACC CASH SALE"
        customer_payment_row.Item("transaction_text") = "Cash Sale"
      End If

      customer_payment_row.Item("customer_balance") = account_balance
      customer_payment_row.Item("transaction_time") = Now
      customer_payment_row.Item("transaction_discount") = DiscountPercentage
      customer_payment_row.Item("transaction_charge") = SurchargePercentage
      customer_payment_row.Item("transaction_discount_value") = DiscountAmount
      customer_payment_row.Item("transaction_charge_value") = SurchargeAmount
      customer_payment_row.Item("transaction_value") = GrandTotal
      customer_payment_row.Item("transaction_items") = item_string
      customer_payment_row.Item("transaction_payment_type") = payment_string
      customer_payment_row.Item("transaction_vat_value") = VatContent
      customer_payment_row.Item("transaction_pos_id") = ThisTransactionID

      ' The next invoice number is one more than that of the first row, in the table's current
      ' order, whose invoice_number is not -1; if every row holds -1 or the table is empty,
      ' invoice_start is used. For example rows -1, 1042, 1041 give 1043.
      If ds.Tables("accounts").Rows.Count > 0 Then
        For i = 0 To ds.Tables("accounts").Rows.Count - 1
          If Not ds.Tables("accounts").Rows(i).Item("invoice_number") = -1 Then
            customer_payment_row.Item("invoice_number") = ds.Tables("accounts").Rows(i).Item("invoice_number") + 1
            Exit For
          ElseIf i = ds.Tables("accounts").Rows.Count - 1 Then
            customer_payment_row.Item("invoice_number") = ds.Tables("settings").Rows(0).Item("invoice_start")
          End If
        Next
      Else
        customer_payment_row.Item("invoice_number") = ds.Tables("settings").Rows(0).Item("invoice_start")
      End If

      ds.Tables("accounts").Rows.Add(customer_payment_row)
      ' Update sends the added row to the database through da_accounts.
      Call da_accounts.Update(ds, "accounts")
    End If
  End Sub

  ''' <summary>
  ''' Picks the file from the text's first 16 characters, so ReceiptText must be at least that long
  ''' for Substring(0, 16). Any other header leaves objReader Nothing, so Write fails inside the Try
  ''' and only the error message is shown.
  ''' </summary>
  Private Sub EFTReceiptPrint(ByVal ReceiptText As String) Handles EFT.PrintReceipt
    Dim objReader As System.IO.StreamWriter = Nothing

    If ReceiptText.Substring(0, 16) = "CUSTOMER RECEIPT" Then objReader = New System.IO.StreamWriter(terminal_screen.path & "\Working\customer_receipt.txt") Else If ReceiptText.Substring(0, 16) = "MERCHANT RECEIPT" Then objReader = New System.IO.StreamWriter(terminal_screen.path & "\Working\merchant_receipt.txt")

    ' The writer is closed before the print request is raised, so the file is complete on disk by
    ' then.
    Try
      objReader.Write(ReceiptText & ControlChars.CrLf)
      objReader.Close()
    Catch ex As Exception
      MsgBox("Error whilst saving EFT card receipt text!" & ControlChars.CrLf & ControlChars.CrLf & ex.Message)
      Exit Sub
    End Try

    If ReceiptText.Substring(0, 16) = "CUSTOMER RECEIPT" Then
      Me.TransactionWorker.ReportProgress(0, "PRINT_CUSTOMER_CARD_RECEIPT")
    ElseIf ReceiptText.Substring(0, 16) = "MERCHANT RECEIPT" Then
      Me.TransactionWorker.ReportProgress(0, "PRINT_MERCHANT_CARD_RECEIPT")
    End If
  End Sub

  ''' <summary>
  ''' Shows the EFT component's receipt printing error text to the operator.
  ''' </summary>
  Private Sub EFTReceiptError(ByVal ErrorText As String) Handles EFT.EFTReceiptError
    MsgBox("An error occurred during printing of the credit / debit card receipt(s)!" & ControlChars.CrLf & ControlChars.CrLf & ErrorText, MsgBoxStyle.Exclamation)
  End Sub

  ''' <summary>
  ''' Records a payment into the customer's account as an ACC CREDIT row, gives it an invoice number
  ''' and then reads back the transaction ID the database assigned.
  ''' </summary>
  Private Sub ProcessAccPayment()
    ' The customer is stored in user settings and saved at once, before the account row is
    ' written.
    My.Settings.last_transaction_customer = selected_account.Item("customer_id")
    My.Settings.Save()

    'Reference this transaction to the customer's account...
    Dim cb As New OleDbCommandBuilder(Me.da_accounts)
    Dim customer_row As DataRow

    customer_row = ds.Tables("accounts").NewRow

    customer_row.Item("customer_acc_number") = selected_account.Item("customer_acc_number")
    customer_row.Item("transaction_type") = "ACC CREDIT"
    customer_row.Item("transaction_text") = "Payment to account. Thank you."
    ' The amount paid reduces the balance and is stored as a negative value: a balance of 120.00
    ' with a total of 50.00 stores 70.00 and -50.00, and the item string becomes None|Payment to
    ' account|1|-50.00|-50.00|0|1.
    customer_row.Item("customer_balance") = account_balance - CDec(Me.txt_total.Text)
    customer_row.Item("transaction_time") = Now
    customer_row.Item("transaction_discount") = 0
    customer_row.Item("transaction_charge") = 0
    customer_row.Item("transaction_discount_value") = 0
    customer_row.Item("transaction_charge_value") = SurchargeAmount
    customer_row.Item("transaction_value") = -CDec(Me.txt_total.Text)
    customer_row.Item("transaction_items") = "None|Payment to account|1|" & -CDec(Me.txt_total.Text) & "|" & -CDec(Me.txt_total.Text) & "|0|1"
    customer_row.Item("transaction_payment_type") = payment_string
    customer_row.Item("transaction_vat_value") = VatContent
    customer_row.Item("transaction_pos_id") = ThisTransactionID

    ' Same invoice numbering as ReferenceToAccount, but the chosen number is also kept in
    ' ThisInvoiceID.
    If ds.Tables("accounts").Rows.Count > 0 Then
      For i = 0 To ds.Tables("accounts").Rows.Count - 1
        If Not ds.Tables("accounts").Rows(i).Item("invoice_number") = -1 Then
          customer_row.Item("invoice_number") = ds.Tables("accounts").Rows(i).Item("invoice_number") + 1
          ThisInvoiceID = ds.Tables("accounts").Rows(i).Item("invoice_number") + 1
          Exit For
        ElseIf i = ds.Tables("accounts").Rows.Count - 1 Then
          customer_row.Item("invoice_number") = ds.Tables("settings").Rows(0).Item("invoice_start")
          ThisInvoiceID = ds.Tables("settings").Rows(0).Item("invoice_start")
        End If
      Next
    Else
      customer_row.Item("invoice_number") = ds.Tables("settings").Rows(0).Item("invoice_start")
      ThisInvoiceID = ds.Tables("settings").Rows(0).Item("invoice_start")
    End If

    ds.Tables("accounts").Rows.Add(customer_row)
    da_accounts.Update(ds, "accounts")

    '------------------------------------------------------------------------------------
    'Store the customer transaction ID of this payment...
    '------------------------------------------------------------------------------------
    sql = "SELECT TOP 1 * FROM accounts ORDER BY transaction_id DESC"

    ' Uses the form-level connection con and relies on the just-added row having the highest
    ' transaction_id.
    da_void = New OleDbDataAdapter(sql, con)

    ' Fill adds to any rows already present, so clearing first makes Rows(0) the newly fetched row
    ' instead of one left from an earlier fill.
    If ds.Tables.Contains("last_transaction_written") = True Then ds.Tables("last_transaction_written").Clear()
    da_void.Fill(ds, "last_transaction_written")

    ThisAccTransID = ds.Tables("last_transaction_written").Rows(0).Item("transaction_id")
  End Sub

End Class
