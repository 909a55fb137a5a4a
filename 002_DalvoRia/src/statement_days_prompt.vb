''' <summary>
''' Asks for the statement period. The default instance is read again by every statement page
''' after it has closed, so OK must not dispose it.
''' </summary>
Public Class statement_days_prompt

    Public Sub New()
        InitializeComponent()
        SetDays(30)
    End Sub

    ''' <summary>
    ''' Start of the first day.
    ''' </summary>
    Friend ReadOnly Property StartDate As Date
        Get
            Return dtp_start.Value.Date
        End Get
    End Property

    ''' <summary>
    ''' End of the last day, so its transactions are inside the period.
    ''' </summary>
    Friend ReadOnly Property EndDate As Date
        Get
            Return dtp_end.Value.Date.AddDays(1).AddTicks(-1)
        End Get
    End Property

    ''' <summary>
    ''' The period of the given number of days up to today.
    ''' </summary>
    Friend Sub SetDays(ByVal days As Integer)
        dtp_end.Value = Today
        dtp_start.Value = Today.AddDays(-days)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If dtp_start.Value.Date > dtp_end.Value.Date Then
            MsgBox("The start date must not be after the end date!", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' Ends ShowDialog without disposing.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
