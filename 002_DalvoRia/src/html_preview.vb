''' <summary>
''' Shows caller-supplied HTML in a browser control with a label naming the recipient. Callers set
''' HTMLData and Address before the form loads. The email button closes with DialogResult OK so the
''' caller can go on to send, and the close button never returns OK.
''' </summary>
Public Class html_preview
    Friend HTMLData As String
    Friend Address As String

    Private Sub html_preview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Blocking navigation keeps clicked links from replacing the previewed HTML.
        wb.AllowNavigation = False
        wb.DocumentText = HTMLData
        If String.IsNullOrEmpty(Address) = True Then
            lab_address.Text = "Email will be sent to recipient: No orders email address specified!"
        Else
            lab_address.Text = "Email will be sent to recipient: " & Address
        End If
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        'close
        Close()
    End Sub

    Private Sub btn_email_Click(sender As Object, e As EventArgs) Handles btn_email.Click
        'proceed with email sending
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btn_print_Click(sender As Object, e As EventArgs) Handles btn_print.Click
        wb.ShowPrintPreviewDialog()
    End Sub

End Class
