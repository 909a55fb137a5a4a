''' <summary>
''' Asks for a password or code. The caller sets the three texts and reads ResultText after OK.
''' </summary>
Public Class AuthDialog

    ''' <summary>
    ''' The three text properties write straight into their labels, so values set before showing
    ''' appear when the dialog opens.
    ''' </summary>
    Public Property HeaderLabel() As String
        Get
            Return lab_header.Text
        End Get
        Set(ByVal value As String)
            lab_header.Text = value
        End Set
    End Property

    Public Property InstructionText() As String
        Get
            Return lab_instruction.Text
        End Get
        Set(ByVal value As String)
            lab_instruction.Text = value
        End Set
    End Property

    Public Property TextBoxLabel() As String
        Get
            Return lab_textbox.Text
        End Get
        Set(ByVal value As String)
            lab_textbox.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only; it returns the input box's text as typed, so the caller should read it after OK.
    ''' </summary>
    Public ReadOnly Property ResultText() As String
        Get
            Return txt_input.Text
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' DialogResult is set before Close so that ShowDialog returns OK to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub AuthDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Focus is set in Shown because the box can only take focus once the form is visible.
        txt_input.Focus()
    End Sub

End Class
