''' <summary>
''' Reports an error that nothing else caught. The full report is already in the system log.
''' </summary>
Public Class exception_dialog
    Public ErrorText As String

    Private Sub exception_dialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txt_error.Text = ErrorText
    End Sub

    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click
        Me.Close()
    End Sub
End Class
