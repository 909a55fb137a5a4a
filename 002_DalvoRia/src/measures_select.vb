''' <summary>
''' Lets the user pick a measure multiplier for the stock row at index 0 of
''' terminal_screen.selected_stock. On load it enables or disables the half and double buttons from
''' that row's prices. Each button then writes its value to terminal_screen.returning_measure and
''' closes the form, so the caller reads that field afterwards.
''' </summary>
Public Class measures_select

    ''' <summary>
    ''' A price column enables its button only when the value is numeric and above -1, so a price of
    ''' 0 enables it, while -1 or a non-numeric value disables it.
    ''' </summary>
    Private Sub measures_select_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'enable and disable buttons according to what measures are applicable
        If IsNumeric(terminal_screen.selected_stock(0).Item("price_half")) = True Then
            'Check if it is greater than -1
            If terminal_screen.selected_stock(0).Item("price_half") > -1 Then
                btn_half.Enabled = True
            Else
                btn_half.Enabled = False
            End If
        Else
            btn_half.Enabled = False
        End If

        If IsNumeric(terminal_screen.selected_stock(0).Item("price_double")) = True Then
            'Check if it is greater than -1
            If terminal_screen.selected_stock(0).Item("price_double") > -1 Then
                btn_double.Enabled = True
            Else
                btn_double.Enabled = False
            End If
        Else
            btn_double.Enabled = False
        End If
    End Sub

    Private Sub btn_single_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_single.Click
        terminal_screen.returning_measure = 1
        Me.Close()
    End Sub

    Private Sub btn_half_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_half.Click
        terminal_screen.returning_measure = 0.5D
        Me.Close()
    End Sub

    Private Sub btn_double_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_double.Click
        terminal_screen.returning_measure = 2
        Me.Close()
    End Sub

    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        ' Writing zero lets a cancel be told apart from the three multipliers 0.5, 1 and 2.
        terminal_screen.returning_measure = 0
        Me.Close()
    End Sub
End Class
