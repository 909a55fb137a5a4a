Imports Microsoft.Win32
Imports System.Management

Public Class Form1

    ''' <summary>
    ''' Loading the form only creates the share and then terminates the program through End, so no
    ''' window stays open.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim regKeyCheck As Microsoft.Win32.RegistryKey = _
            Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications\DalvoRia", False)
        Dim ldf_path As String
        Dim sCmdline As String

        If IsNothing(regKeyCheck) Then  ' Key doesn't exist.
            ldf_path = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString & "\CaldeRa Apps\DalvoRia"
        Else
            ' Drops the final character of the registry "path" value, so "C:\App\" becomes
            ' "C:\App" before "\Database" is appended below.
            ldf_path = regKeyCheck.GetValue("path").ToString.Remove(regKeyCheck.GetValue("path").ToString.Length - 1, 1)
        End If

        Try
            Dim mClass As New ManagementClass("Win32_Share")
            Dim mParams As ManagementBaseObject = mClass.GetMethodParameters("Create")
            mParams("Name") = "Database"
            mParams("Path") = ldf_path & "\Database"
            ' In Win32_Share, type 0 means a disk-drive share.
            mParams("Type") = 0
            Dim oReturn As ManagementBaseObject = mClass.InvokeMethod("Create", mParams, Nothing)

            ' Grants the Everyone group change permission on the local share named Database.
            sCmdline = " -on " & """" & "\\.\Database" & """" & " -ot shr -actn ace -ace " & """" & "n:Everyone;p:change" & """"

            ' SetACL is launched without waiting, before the Create result is checked.
            Diagnostics.Process.Start("SetACL.exe", sCmdline)

            ' A return value of 0 means success, and 22 means the share name already exists, so
            ' rerunning this is not reported as a failure.
            If Convert.ToUInt32(oReturn.Properties("ReturnValue").Value) <> _
                0 And Convert.ToUInt32(oReturn.Properties("ReturnValue").Value) <> 22 Then
                MsgBox("Server failed to share it's database with the rest of the network.  Please ensure that network settings and file sharing settings are correctly configured on this server terminal.  Error code: " & Convert.ToUInt32(oReturn.Properties("ReturnValue").Value), MsgBoxStyle.Exclamation)
                End
            End If
        Catch ex As Exception
            MsgBox("Server failed to share it's database with the rest of the network.  Please ensure that network settings and file sharing settings are correctly configured on this server terminal." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End
        End Try

        End

    End Sub

End Class
