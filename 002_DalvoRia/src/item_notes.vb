''' <summary>
''' Shows the text held in Note inside txt_note on load, and each button only sets DialogResult (OK
''' for save, Cancel for close) and closes; nothing here copies txt_note back into Note.
''' </summary>
Public Class item_notes

    Friend Note As String

    Private Sub item_notes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txt_note.Text = Note

    End Sub

    '######################################################################
    'SAVE BUTTON

    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click

        'save note
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()


    End Sub

    '######################################################################
    'CLOSE BUTTON

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
