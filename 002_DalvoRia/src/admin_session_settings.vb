''' <summary>
''' Dialog that edits the training-mode flag on terminal_screen. On load the checkbox mirrors the
''' flag; OK writes the checkbox back and closes with an OK result, while Cancel closes without
''' changing the flag.
''' </summary>
Public Class admin_session_settings

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' The flag is only written here, so edits take effect on OK.
        If check_training_enable.Checked = True Then
            terminal_screen.training_mode = True
        Else
            terminal_screen.training_mode = False
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub admin_session_settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Copies the current flag so the dialog opens showing it.
        If terminal_screen.training_mode = True Then
            check_training_enable.Checked = True
        Else
            check_training_enable.Checked = False
        End If

    End Sub
End Class
