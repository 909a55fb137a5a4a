' Turns network sharing of the database on or off through external helper programs. share lists
' the WMI Win32_Share instances and starts StartNetShare.exe from the program folder only when no
' share named "Database" exists. stop_share starts StopNetShare.exe only when one does. Neither
' routine waits for the helper or checks its result, so a check made right after may still see the
' old state.
Imports Tamir.SharpSSH

Module sharing

    Public Sub share()
        Dim objWMI As New System.Management.ManagementClass("Win32_Share")
        Dim objWMICols As System.Management.ManagementObjectCollection = objWMI.GetInstances
        Dim exist As Boolean = False
        For Each objWMIUser As System.Management.ManagementObject In objWMICols
            ' Only the share name is compared, not its path, so any share called Database counts
            ' as the program's own.
            If objWMIUser.GetPropertyValue("Name").ToString = "Database" Then
                exist = True
                Exit For
            End If
        Next

        If exist = True Then
            Exit Sub
        Else

            MsgBox("DalvoRia will now attempt to share it's EPOS database with the rest of your local network.  In Windows Vista this process may require admin authorisation.  If you are prompted please select the 'Allow' option to enable this process to complete.", MsgBoxStyle.Information)
            Dim proc As New System.Diagnostics.Process
            proc.StartInfo.FileName = terminal_screen.prog_path & "\StartNetShare.exe"
            ' Start returns at once; the share may appear only after the helper finishes and any
            ' admin prompt is accepted.
            proc.Start()
        End If

    End Sub

    Public Sub stop_share()
        Dim objWMI As New System.Management.ManagementClass("Win32_Share")
        Dim objWMICols As System.Management.ManagementObjectCollection = objWMI.GetInstances
        Dim exist As Boolean = False
        For Each objWMIUser As System.Management.ManagementObject In objWMICols
            If objWMIUser.GetPropertyValue("Name").ToString = "Database" Then
                exist = True
                Exit For
            End If
        Next

        If exist = False Then
            Exit Sub
        Else

            MsgBox("DalvoRia will now attempt to stop sharing it's EPOS database with the rest of your local network.  In Windows Vista this process may require admin authorisation.  If you are prompted please select the 'Allow' option to enable this process to complete.", MsgBoxStyle.Information)
            Dim proc As New System.Diagnostics.Process
            proc.StartInfo.FileName = terminal_screen.prog_path & "\StopNetShare.exe"
            ' As in share, the call does not wait, and a refused prompt leaves the share in place
            ' without any error here.
            proc.Start()
        End If

    End Sub

End Module
