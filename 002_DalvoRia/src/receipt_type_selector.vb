''' <summary>
''' Lets the user choose receipt outputs and A4 margins, exchanging the choice with the caller
''' through the two Friend fields. The caller sets those fields before showing the form. Load turns
''' them into checkbox states and shows the stored margins. Save turns the checkboxes back into a
''' code, stores the margins and closes.
''' </summary>
Public Class receipt_type_selector
    ''' <summary>
    ''' Codes: 0 slip, 1 A4, 2 slip and A4, 3 slip and email, 4 A4 and email, 5 all three; email
    ''' alone has no code.
    ''' </summary>
    Friend ReceiptTypeNumeric As Integer
    Friend NoReceipt As Boolean

    Private Sub receipt_type_selector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'this is the default area to set the A4 margins.
        txt_left.Text = String.Format("{0:f}", (My.Settings.accounts_margin_left / 10))
        txt_right.Text = String.Format("{0:f}", (My.Settings.accounts_margin_right / 10))
        txt_top.Text = String.Format("{0:f}", (My.Settings.accounts_margin_top / 10))
        txt_bottom.Text = String.Format("{0:f}", (My.Settings.account_margin_bottom / 10))

        ' Email is set last in each case because setting slip or A4 fires the CheckedChanged
        ' handlers, which clear email while both are unticked; a code outside 0 to 5 leaves the
        ' designer's states.
        Select Case ReceiptTypeNumeric
            Case 0
                check_slip.Checked = True
                check_a4.Checked = False
                check_email.Checked = False
            Case 1
                check_slip.Checked = False
                check_a4.Checked = True
                check_email.Checked = False
            Case 2
                check_slip.Checked = True
                check_a4.Checked = True
                check_email.Checked = False
            Case 3
                check_slip.Checked = True
                check_a4.Checked = False
                check_email.Checked = True
            Case 4
                check_slip.Checked = False
                check_a4.Checked = True
                check_email.Checked = True
            Case 5
                check_slip.Checked = True
                check_a4.Checked = True
                check_email.Checked = True
        End Select

        check_no.Checked = NoReceipt

    End Sub

    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click

        ' Email is already cleared when both are unticked, so this only blocks a selection with no
        ' code.
        If check_slip.Checked = False And check_a4.Checked = False Then
            MsgBox("You must select at least one receipt type!", MsgBoxStyle.Information)
        Else

            ' If any margin is not numeric, none are saved, yet the receipt choice is still taken
            ' and the form closes; an entry of "15" is stored as "150.00".
            If IsNumeric(txt_top.Text) = True And IsNumeric(txt_bottom.Text) = True And IsNumeric(txt_left.Text) = True And IsNumeric(txt_right.Text) = True Then
                My.Settings.accounts_margin_left = String.Format("{0:f}", (CDbl(txt_left.Text) * 10))
                My.Settings.accounts_margin_right = String.Format("{0:f}", (CDbl(txt_right.Text) * 10))
                My.Settings.accounts_margin_top = String.Format("{0:f}", (CDbl(txt_top.Text) * 10))
                My.Settings.account_margin_bottom = String.Format("{0:f}", (CDbl(txt_bottom.Text) * 10))
                My.Settings.Save()
            End If

            ' The six tests are exclusive and cover every combination that passes the check above,
            ' so exactly one sets the code.
            If check_slip.Checked = True And check_a4.Checked = False And check_email.Checked = False Then
                ReceiptTypeNumeric = 0
            End If
            If check_slip.Checked = False And check_a4.Checked = True And check_email.Checked = False Then
                ReceiptTypeNumeric = 1
            End If
            If check_slip.Checked = True And check_a4.Checked = True And check_email.Checked = False Then
                ReceiptTypeNumeric = 2
            End If
            If check_slip.Checked = True And check_a4.Checked = False And check_email.Checked = True Then
                ReceiptTypeNumeric = 3
            End If
            If check_slip.Checked = False And check_a4.Checked = True And check_email.Checked = True Then
                ReceiptTypeNumeric = 4
            End If
            If check_slip.Checked = True And check_a4.Checked = True And check_email.Checked = True Then
                ReceiptTypeNumeric = 5
            End If

            NoReceipt = check_no.Checked

            Close()
        End If
    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        ' Closing here leaves both fields as the caller set them.
        Close()
    End Sub

    Private Sub check_slip_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles check_slip.CheckedChanged
        ' Email needs slip or A4, so it is unticked and locked once neither is ticked.
        If check_slip.Checked = False And check_a4.Checked = False Then
            check_email.Enabled = False
            check_email.Checked = False
        Else : check_email.Enabled = True
        End If
    End Sub

    Private Sub check_a4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles check_a4.CheckedChanged
        ' Same rule as for slip, so it holds whichever box is unticked last.
        If check_slip.Checked = False And check_a4.Checked = False Then
            check_email.Enabled = False
            check_email.Checked = False
        Else : check_email.Enabled = True
        End If
    End Sub
End Class
