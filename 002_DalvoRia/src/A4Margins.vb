''' <summary>
''' Lets the user edit the four accounts print margins held in My.Settings. Loading shows each
''' stored value divided by 10. Saving multiplies the typed values by 10 and persists them, but only
''' when all four boxes pass IsNumeric.
''' </summary>
Public Class A4Margins

#Region "Form Events"

    Private Sub A4Margins_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The "f" format gives fixed-point text, so a stored 254 shows as 25.40.
        txt_left.Text = String.Format("{0:f}", My.Settings.accounts_margin_left / 10)
        txt_right.Text = String.Format("{0:f}", My.Settings.accounts_margin_right / 10)
        txt_top.Text = String.Format("{0:f}", My.Settings.accounts_margin_top / 10)
        txt_bottom.Text = String.Format("{0:f}", My.Settings.account_margin_bottom / 10)
    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click
        If IsNumeric(txt_top.Text) And IsNumeric(txt_bottom.Text) And IsNumeric(txt_left.Text) And IsNumeric(txt_right.Text) Then
            ' Multiplying by 10 reverses the load step: typing 25.4 hands the setting the text
            ' 254.00.
            My.Settings.accounts_margin_left = String.Format("{0:f}", CDbl(txt_left.Text) * 10)
            My.Settings.accounts_margin_right = String.Format("{0:f}", CDbl(txt_right.Text) * 10)
            My.Settings.accounts_margin_top = String.Format("{0:f}", CDbl(txt_top.Text) * 10)
            My.Settings.account_margin_bottom = String.Format("{0:f}", CDbl(txt_bottom.Text) * 10)
            ' Without this call, the new values are not written back to the saved settings.
            My.Settings.Save()

            MsgBox("Margins saved successfully!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
        Else
            MsgBox("Print margins are invalid!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End If
    End Sub

#End Region

End Class
