''' <summary>
''' Shown to a client terminal that cannot reach its server's database. OK switches the terminal
''' to independent mode; Cancel closes the program.
''' </summary>
Public Class db_connect_error_dialog

    Private Sub btn_independent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_independent.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
