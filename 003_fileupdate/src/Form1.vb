''' <summary>
''' Replaces the updater executable with a newly downloaded copy, then ends the program. On load,
''' the folder comes from the registry value "path", read from the machine hive or else a user-hive
''' subkey. The old Updater.exe is deleted and the copy from the Updates subfolder is moved into its
''' place. Timer1 acts as a timeout, and every exit stops it before showing a message and calling
''' End.
''' </summary>
Public Class Form1

    Dim key As Microsoft.Win32.RegistryKey

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            '--retrieve path to updater exe from registry
            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications\DalvoRia", True)
            ' If neither key opens, key stays Nothing, so the GetValue call below throws and the
            ' Catch handles it.
            If IsNothing(key) Then
                key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\CaldeRa\DalvoRia", True)
            End If

            '--replace updater exe with newly downloaded version
            Dim s As String = key.GetValue("path").ToString.Remove(key.GetValue("path").ToString.Length - 1, 1)

            ' The body runs only while no "Updater" process exists, and each pass ends the
            ' program; otherwise only Timer1 ends the wait.
            Do While Process.GetProcessesByName("Updater").Length = 0

                '--wait 1 second and check again
                System.Threading.Thread.Sleep(1000)

                If System.IO.File.Exists(key.GetValue("path") & "\Updater.exe") And System.IO.File.Exists(key.GetValue("path") & "\Updates\Updater.exe") Then

                    ' The old file goes first because File.Move fails when the destination exists.
                    System.IO.File.Delete(key.GetValue("path") & "\Updater.exe")
                    System.IO.File.Move(key.GetValue("path") & "\Updates\Updater.exe", key.GetValue("path") & "\Updater.exe")

                    ' Stopped before the modal box so a tick cannot raise a second message.
                    Timer1.Enabled = False

                    MsgBox("Completed!  You can now restart the update service and resume any further application updates.", MsgBoxStyle.Information, "Update Service Installer")

                    End

                Else

                    Timer1.Enabled = False

                    MsgBox("The update process has failed!  Error Code 2.  Please try again later.", MsgBoxStyle.Exclamation, "Update Service Installer")

                    End

                End If

            Loop

        Catch ex As Exception

            Timer1.Enabled = False

            MsgBox("The update process has failed!  Please try again later." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Update Service Installer")

            End

        End Try

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Timer1.Enabled = False

        MsgBox("The update process timed out!  Please try again later.", MsgBoxStyle.Exclamation, "Update Service Installer")

        End

    End Sub

End Class
