Imports System.Management

Public Class Form1

    ''' <summary>
    ''' Deletes the share named "Database" and then ends the program with End whether or not a share
    ''' matched, so this form is never shown.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Dim mClass As New ManagementClass("Win32_Share")
            For Each mShare As ManagementObject In mClass.GetInstances()
                If mShare("Name").ToString = "Database" Then
                    Dim oReturn As ManagementBaseObject = mShare.InvokeMethod("Delete", Nothing, Nothing)

                    ' Delete's ReturnValue is 0 on success. Any other code is reported and the
                    ' program ends at once, so later shares are not visited.
                    If Convert.ToUInt32(oReturn.Properties("ReturnValue").Value) <> 0 Then
                        MsgBox("Server failed to stop sharing it's database with the rest of the network.  Please ensure that network settings and file sharing settings are correctly configured on this server terminal.  Error code: " & Convert.ToUInt32(oReturn.Properties("ReturnValue").Value), MsgBoxStyle.Exclamation)
                        End
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any WMI failure, such as being unable to enumerate Win32_Share, ends the program
            ' after this message.
            MsgBox("Server failed to stop sharing it's database with the rest of the network.  Please ensure that network settings and file sharing settings are correctly configured on this server terminal." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End
        End Try

        End

    End Sub

End Class
