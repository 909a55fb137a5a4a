''' <summary>
''' Reads the install path from a machine-wide registry key, then picks a background by reseller ID
''' and shows the version. If the key is missing, OpenSubKey returns Nothing, so the next call
''' throws and the handler ends the whole program.
''' </summary>
Public NotInheritable Class SplashScreen1

    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim trueOwner As String
        Dim regKey As Microsoft.Win32.RegistryKey
        Try
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications\DalvoRia", False)
            ' The last character of the stored path is dropped. An empty value makes Remove throw,
            ' which also ends the program.
            trueOwner = regKey.GetValue("path").ToString.Remove(regKey.GetValue("path").ToString.Length - 1, 1)
            regKey.Close()
        Catch ex As Exception
            MsgBox("An error occurred accessing your system registry. Please report this error to our support team." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "DalvoRia must now close.", MsgBoxStyle.Exclamation)
            End
        End Try

        Select Case My.Resources.ResellerID
            Case 2786
                Me.BackgroundImage = My.Resources.SPLASH_BE
            Case 1377
                Me.BackgroundImage = My.Resources.SPLASH_OVA
        End Select


        Version.Text = "Version " & terminal_screen.version & "  " & terminal_screen.beta_version
    End Sub

End Class
