Imports Microsoft.PointOfService
Imports System.ComponentModel
Imports System.Data.Odbc

Partial Public Class terminal_screen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' RunWorkerCompleted fires whether the work finished, failed or was cancelled, so the sync
    ''' timer is switched back on in every case.
    ''' </summary>
    Private Sub HQWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles HQWorker.RunWorkerCompleted
        HQSyncTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns True only when exactly one remote row matches ExistingKey and its new_licence_key is
    ''' numeric, exactly 97 characters long and written to the registry. Every other path logs why
    ''' and returns False. The steps run in order: open the tunnel, query through it, close it, then
    ''' check and store the key.
    ''' </summary>
    Private Function AutoLicenceUpdate(ByVal ExistingKey As String) As Boolean
        'look in auto_licence database for new key
        WriteSysLog("<TS> AutoLicence lookup start...")
        SplashScreen1.lab_action.Text = "Automatic licence renewal lookup..."
        Threading.Thread.Sleep(500)
        Dim AutoLicToHQCon As New OdbcConnection, AutoLicDataAdapter As OdbcDataAdapter, AutoLicDataTable As DataTable
        ' The server is localhost on port 18557, which is the local end of the SSH port forward
        ' set up in ConnectTunnel, so the query reaches the remote database only while that tunnel
        ' is open.
        AutoLicToHQCon.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=localhost; DATABASE=auto_licence; UID=autolicence_user; PASSWORD=<password>; OPTION=3; PORT=18557"
        'connect SSH
        If ConnectTunnel() = False Then
            CloseTunnel()
            WriteSysLog("<TS> AutoLicence SSH failure!")
            Return False
        End If
        AutoLicDataAdapter = New OdbcDataAdapter("SELECT * FROM licences WHERE current_licence_key = ?", AutoLicToHQCon)
        ' ODBC binds "?" markers by position, not by name. A Nothing key is sent as an empty
        ' string so the parameter always has a value.
        AutoLicDataAdapter.SelectCommand.Parameters.AddWithValue("@current_licence_key", If(ExistingKey, ""))
        AutoLicDataTable = New DataTable
        Try
            ' Fill opens and closes the connection itself, so no explicit Open or Close is needed.
            AutoLicDataAdapter.Fill(AutoLicDataTable)
        Catch ex As Exception
            WriteSysLog("<TS> Failed to fill licence data table! - " & ex.Message)
            CloseTunnel()
            Return False
        End Try
        ' The rows are already copied into the DataTable, so the tunnel can close before they are
        ' checked.
        CloseTunnel()
        ' No match and several matches are both treated as "no new licence".
        If AutoLicDataTable.Rows.Count = 1 Then
            WriteSysLog("<TS> New licence located on remote server - ID:" & AutoLicDataTable.Rows(0)("entry_id"))
        Else
            WriteSysLog("<TS> No new licence located on remote server!")
            Return False
        End If
        Try
            Dim LMKey As Microsoft.Win32.RegistryKey
            ' If the subkey does not exist, LMKey is Nothing and SetValue throws. The Catch below
            ' then logs the error and the function returns False.
            LMKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications\DalvoRia", True)
            'check key data length & check only numbers
            If IsNumeric(AutoLicDataTable.Rows(0)("new_licence_key")) = True Then
                If AutoLicDataTable.Rows(0)("new_licence_key").ToString().Length = 97 Then
                    LMKey.SetValue("key", AutoLicDataTable.Rows(0)("new_licence_key"))
                    LMKey.Close()
                    WriteSysLog("<TS> New licence saved to system registry.")
                    Return True
                Else
                    WriteSysLog("<TS> Invalid key length!")
                End If
            Else
                WriteSysLog("<TS> Key is not numeric!")
            End If
        Catch ex2 As Exception
            WriteSysLog("<TS> Failed to save key in registry! - " & ex2.Message)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reuses the shared AutoLicenceSSHSession field. Any earlier session is disconnected first,
    ''' and the call gives up if it stays connected. A new session is then opened, and local port
    ''' 18557 is forwarded to port 3306 on the server side. Any exception is logged and gives False.
    ''' </summary>
    Private Function ConnectTunnel() As Boolean
        Try
            WriteSysLog("<TS> AutoLicence attempt SSH connection...")
            If IsNothing(AutoLicenceSSHSession) = False Then
                If AutoLicenceSSHSession.isConnected Then AutoLicenceSSHSession.disconnect()
                If AutoLicenceSSHSession.isConnected Then Return False
            End If
            Dim JSCH As New Tamir.SharpSsh.jsch.JSch()
            AutoLicenceSSHSession = JSCH.getSession("autolicence_ssh", "licence-server.example", 5577)
            AutoLicenceSSHSession.setHost("licence-server.example")
            AutoLicenceSSHSession.setPassword("<password>")
            ' The timeout is in milliseconds, so a connect attempt waits at most 3 seconds.
            AutoLicenceSSHSession.setTimeout(3000)
            Dim HT As New Hashtable
            ' With this setting, connect accepts a host key that is not already known instead of
            ' refusing the session.
            HT.Add("StrictHostKeyChecking", "no")
            AutoLicenceSSHSession.setConfig(HT)
            AutoLicenceSSHSession.connect()
            WriteSysLog("<TS> AutoLicence SSH connection established.")
            ' The forward is set up only after connect succeeds, so a failed connect leaves no
            ' local listener on 18557.
            AutoLicenceSSHSession.setPortForwardingL(18557, "localhost", 3306)
            WriteSysLog("<TS> AutoLicence SSH port forwarding set.")
        Catch ex As Exception
            WriteSysLog("<TS> AutoLicence Error: " & ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Errors are logged and never rethrown. This includes the case where the session field is
    ''' still Nothing because ConnectTunnel failed before assigning it.
    ''' </summary>
    Private Sub CloseTunnel()
        Try
            AutoLicenceSSHSession.disconnect()
            WriteSysLog("<TS> AutoLicence SSH tunnel closed successfully.")
        Catch ex As Exception
            WriteSysLog("<TS> AutoLicence SSH tunnel failed to close!")
        End Try
    End Sub

End Class



''' <summary>
''' start_timing must run before report_time. Otherwise test_start keeps its default DateTime, the
''' elapsed milliseconds exceed the Integer range and CInt throws.
''' </summary>
Module test_module

    Dim test_start As DateTime
    Public Sub start_timing()
        test_start = Now
    End Sub

    Public Function report_time() As String
        Dim ms_total As Integer
        ' CInt rounds to the nearest whole number, so 1234.6 ms elapsed gives "1235 mS.".
        ms_total = CInt((Now - test_start).TotalMilliseconds)
        Return ms_total & " mS."
    End Function

End Module
