Namespace My

    Partial Module MyProject

        ''' <summary>
        ''' Default form instances are kept per thread. A thread's set starts with the till that is
        ''' already open, so a worker's terminal_screen calls reach the running till and do not
        ''' build a hidden second one.
        ''' </summary>
        Partial Friend NotInheritable Class MyForms
            Private joined_open_till As Boolean = join_open_till(Me)

            Private Shared Function join_open_till(ByVal forms As MyForms) As Boolean
                For Each open_form As Form In Application.OpenForms
                    If TypeOf open_form Is Global.DalvoRia.terminal_screen Then
                        forms.m_terminal_screen = open_form
                        Exit For
                    End If
                Next
                Return True
            End Function
        End Class

    End Module

End Namespace
