Imports System.ComponentModel

Partial Public Class MultiTender
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the receipt, then prints it only when rs232 is on or receipt_type is 1, and auto
    ''' print is not disabled. Stock is amended afterwards whether or not a receipt printed, except
    ''' in training mode or for account payments.
    ''' </summary>
    Private Sub FinaliseTransaction()
        ' Once TransactionFinalised is set, nothing below runs again, so the receipt and the stock
        ' changes are not repeated.
        If TransactionFinalised = True Then Exit Sub
        'create a detailed TILL receipt

        MakeReceipt()

        'only open the receipt parser if we want it or need it!
        If (ds.Tables("settings").Rows(0).Item("rs232_enable") = True) Or (ds.Tables("settings").Rows(0).Item("receipt_type") = 1) Then
            'check to see if auto print is turned off!
            If ds.Tables("settings").Rows(0).Item("auto_print_disable") = False Then

                'if prompting is turned off, always print
                If ds.Tables("settings").Rows(0).Item("print_prompt") = True Then

                    'disable this form
                    Me.Enabled = False

                    If MsgBox("Print Receipt?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + CType(&H40000, MsgBoxStyle)) = MsgBoxResult.Yes Then
                        ' ReportProgress throws unless the worker has WorkerReportsProgress set.
                        TransactionWorker.ReportProgress(0, "PRINT_POS_RECEIPT")
                    End If

                    'reenable this form
                    Me.Enabled = True
                Else
                    TransactionWorker.ReportProgress(0, "PRINT_POS_RECEIPT")
                End If
            End If
        End If

        'dont amend stock in training mode
        If terminal_screen.training_mode = False And terminal_screen.IsAccountPayment = False Then AmmendStockLevels()
    End Sub

    Private Sub txt_cashback_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_cashback.Enter
        ' Let the world know (actually just me) that this textbox has the focus.
        focused_box = txt_cashback

        ' Change the color of the text box so the user can
        ' See which one is selected.
        txt_cashback.BackColor = Color.Yellow

        'Enable normal keypad
        EnableKeypad()

        btn_exact.Enabled = False
        lab_instructions.Text = "Please enter the cashback value for this credit/debit card transaction."
    End Sub

    Private Sub txt_cashback_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_cashback.Leave
        txt_cashback.BackColor = Color.White
    End Sub

    Private Sub txt_cashback_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_cashback.KeyPress
        If e.KeyChar = ChrW(13) Then
            ' Marking the key handled keeps the Enter character out of the box before OK is
            ' clicked.
            e.Handled = True
            btn_ok.PerformClick()
        End If
    End Sub


End Class
