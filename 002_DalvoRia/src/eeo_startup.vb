''' <summary>
''' A startup dialog that chooses the source for a full local stock sync. Each sync button hides the
''' dialog, sets the splash screen's text and calls the terminal screen's EEOnline module with its
''' own source name, retrying while the user agrees. The result goes to the terminal screen's status
''' label, last-sync time and panel colour.
''' </summary>
Public Class eeo_startup

    Private Sub btn_normal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_normal.Click

        Me.Hide()
        SplashScreen1.lab_action.Text = "Performing full EEOnline sync..." + vbCrLf + vbCrLf + "This may take a few minutes depending on connection speed."

        ' Repeats until the sync succeeds or the user answers No; each Yes retries at once, with
        ' no delay.
        Do
            If terminal_screen.EEOnlineModule.SyncLocal("WEB_MASTER", "ALL_STOCK") = False Then
                If MsgBox(terminal_screen.EEOnlineModule.ErrorText + vbCrLf + vbCrLf + "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    terminal_screen.lab_eeonline_status.Text = "Last run failed!"
                    terminal_screen.panel_eeo.BackColor = Color.DarkRed
                    Exit Do
                End If
            Else
                ' Only a successful sync stamps the time, in 24-hour hours:minutes:seconds form.
                terminal_screen.lab_last_sync.Text = Format(Now, "HH:mm:ss")
                terminal_screen.lab_eeonline_status.Text = "Ready..."
                terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
                Exit Do
            End If
        Loop

        ' The dialog closes whether the sync succeeded or was abandoned.
        Me.Close()


    End Sub

    Private Sub btn_ee_master_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ee_master.Click

        Me.Hide()
        SplashScreen1.lab_action.Text = "Performing full EEOnline sync..." + vbCrLf + vbCrLf + "This may take a few minutes depending on connection speed."

        Do
            ' Same flow as the normal button, but the sync source is "EE_MASTER" instead of
            ' "WEB_MASTER".
            If terminal_screen.EEOnlineModule.SyncLocal("EE_MASTER", "ALL_STOCK") = False Then
                If MsgBox(terminal_screen.EEOnlineModule.ErrorText + vbCrLf + vbCrLf + "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    terminal_screen.lab_eeonline_status.Text = "Last run failed!"
                    terminal_screen.panel_eeo.BackColor = Color.DarkRed
                    Exit Do
                End If
            Else
                terminal_screen.lab_last_sync.Text = Format(Now, "HH:mm:ss")
                terminal_screen.lab_eeonline_status.Text = "Ready..."
                terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
                Exit Do
            End If
        Loop

        Me.Close()

    End Sub

    Private Sub btn_skip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_skip.Click

        ' Closes without syncing, so the terminal screen's status and colour stay as they were.
        Me.Close()

    End Sub

End Class
