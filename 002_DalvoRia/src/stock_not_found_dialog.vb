''' <summary>
''' Tells that a scanned code matches no stock item. With ShowAdminOption it also offers to add the
''' item, which returns OK so the till opens admin with the code filled in.
''' </summary>
Public Class stock_not_found_dialog

    Public ShowAdminOption As Boolean = False

    Private Sub stock_not_found_dialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btn_add.Visible = ShowAdminOption
    End Sub

End Class
