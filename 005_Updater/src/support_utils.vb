Imports System.Data.Odbc
Imports Microsoft.Win32
Imports System.IO
Imports System.Net.Mail
Imports System.Net
Imports IWshRuntimeLibrary       'File –> Add Reference –> COM –> Windows Script Host Object Model
Imports Tamir.SharpSsh

''' <summary>
''' Lets the user email the local system log to a support address, or download, install and launch a
''' remote-support program. On load, the Settings table is filled from a local Access database. The
''' send handler uses the business name from its first row as the subject and sends Syslog.txt as
''' the body. The remote-start handler calls connect, which opens an SSH tunnel, reads one row of
''' binaries over ODBC through it, and closes the tunnel. The handler then writes the program to
''' disk, adds a Start Menu shortcut, starts it and ends this application.
''' </summary>
Public Class support_utils

#Region "Variables"

    ''' <summary>
    ''' Filled only in the Load handler. btn_send reads row 0, so an empty settings table makes
    ''' sending fail inside its Catch.
    ''' </summary>
    Dim Settings As New DataTable
    Dim DASettings As OleDb.OleDbDataAdapter
    Dim Con As New System.Data.OleDb.OleDbConnection
    Dim Sql As String

    'Update Server connection
    Dim da_updates As New OdbcDataAdapter
    ''' <summary>
    ''' The connection string is chosen per attempt in connect, because it depends on the reseller
    ''' ID.
    ''' </summary>
    Dim con_updates As New OdbcConnection
    ''' <summary>
    ''' Cleared and refilled on each connect; the remote-start handler reads only row 0.
    ''' </summary>
    Dim updates_table As New System.Data.DataTable

    'Login/Tunnel to Server
    Dim SSHSession As Tamir.SharpSsh.jsch.Session
    ''' <summary>
    ''' Credentials and host used by ConnectTunnel to open the SSH session that carries the database
    ''' traffic.
    ''' </summary>
    Dim SSHUsername As String = "UPDATES_SSH"
    Dim SSHPassword As String = "SSH_PASSWORD_PLACEHOLDER"
    Dim SSHServerURL As String = "ssh.updates-vendor.example"

#End Region

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub btn_send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_send.Click

        ' Shows the status label, disables the button and pumps messages so the form repaints
        ' before the blocking SMTP send. The button is re-enabled only on failure, so a successful
        ' send cannot be repeated while the form stays open.
        lab_sending.Visible = True
        btn_send.Enabled = False
        Application.DoEvents()

        Try
            Dim MyServer, MyUsername, MyPassword As String
            MyServer = "vendor-server.example"
            MyUsername = "customer@vendor-server.example"
            MyPassword = "<SMTP_PASSWORD>"

            ' A DBNull business_name fails the String conversion and is reported through the Catch
            ' like any other send error.
            Dim businessName As String = Settings.Rows(0).Item("business_name")
            ' The default recipient is replaced for three reseller IDs below; any other ID keeps
            ' this address.
            Dim emailAdd As String = "support@vendor.example"

            'get reseller email addresses
            Select Case My.Resources.ResellerID
                Case 2786
                    emailAdd = "support@reseller-a.example"
                Case 6714
                    emailAdd = "contact@reseller-b.example"
                Case 1377
                    emailAdd = "contact@reseller-c.example"
            End Select

            ' The whole log is read into memory as the plain-text body. A missing file throws and
            ' is reported by the Catch.
            Dim LogFileText As String = System.IO.File.ReadAllText(start_form.prog_path & "\Logs\Syslog.txt")

            ' The sender is the same address as the SMTP login, so the server sees a matching From
            ' and credential.
            Dim message As MailMessage = New MailMessage(MyUsername, emailAdd, "SysLog: " & businessName, LogFileText)
            Dim client As SmtpClient = New SmtpClient(MyServer)

            Dim credentials As NetworkCredential = New NetworkCredential(MyUsername, MyPassword)
            client.Credentials = credentials
            client.Send(message)

            lab_sending.Visible = False
            MsgBox("Log files sent successfully!", MsgBoxStyle.Information)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            lab_sending.Visible = False
            btn_send.Enabled = True
        End Try

    End Sub

    Private Sub support_utils_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Open settings database
        Con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & start_form.db_path & "\Database\settings.mdb"

        'Carry out SQL query
        Sql = "SELECT * FROM settings"
        ' Fill opens and closes Con itself, so no explicit Open or Close is needed here.
        DASettings = New OleDb.OleDbDataAdapter(Sql, Con)
        DASettings.Fill(Settings)

    End Sub

#Region "Remote Support"
    Private Sub btn_remote_start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_remote_start.Click
        'connect to server and download support files
        If connect() = True Then
            'downloads successful
            Try
                'save binary file to program directory
                Using ToSave As New BinaryWriter(File.Open(start_form.prog_path & "\RemoteSupport.exe", FileMode.Create))
                    ' Writes the downloaded binary column from the first row to RemoteSupport.exe.
                    ' FileMode.Create replaces any earlier copy.
                    ToSave.Write(updates_table.Rows(0).Item("remote_support_bin"))
                End Using

            Catch ex As Exception
                txt_remote_status.Text = "Failed to save support files!"
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            'create shortcut in start menu to run remotesupport
            Dim shell As WshShell
            Dim shortcut As IWshRuntimeLibrary.IWshShortcut
            Dim StartPath As String = ""

            ' Prefers the product folder in the current user's Start Menu. Otherwise it builds the
            ' all-users path, whose layout differs on Vista and Windows 7. If that folder does not
            ' exist, Save throws and the shortcut Catch stops the handler.
            If IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu).ToString & "\Programs\DalvoRia") Then
                StartPath = Environment.GetFolderPath(Environment.SpecialFolder.StartMenu).ToString & "\Programs\DalvoRia"
            Else 'check OS version
                If My.Computer.Info.OSFullName.Contains("Vista") = True Or My.Computer.Info.OSFullName.Contains("Windows 7") = True Then
                    StartPath = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Microsoft\Windows\Start Menu\Programs\DalvoRia"
                Else
                    StartPath = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Start Menu\Programs\DalvoRia"
                End If
            End If

            'create shortcut
            Try
                shell = New WshShell
                shortcut = shell.CreateShortcut(StartPath & "\DalvoRia Remote Support.lnk")

                shortcut.TargetPath = start_form.prog_path & "\RemoteSupport.exe"
                shortcut.WindowStyle = 1            '1 = default, 3 = maximized 7 = minimized
                shortcut.Description = "DalvoRia Remote Support"
                shortcut.WorkingDirectory = StartPath
                shortcut.Save()
            Catch ex As Exception
                txt_remote_status.Text = "Failed to create shortcut!"
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            'start remote support software
            Try
                txt_remote_status.Text = "Starting remote support software..."
                Application.DoEvents()
                ' The one-second pause after DoEvents keeps each status message readable before
                ' the next step.
                Threading.Thread.Sleep(1000)

                ' Once the process has started, the End statement below terminates this whole
                ' application at once, without the normal form closing.
                System.Diagnostics.Process.Start(start_form.prog_path & "\RemoteSupport.exe")
            Catch ex As Exception
                txt_remote_status.Text = "Failed to execute support files!"
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            'end this app as remote tool is now running
            End

        Else
            'connect failed
        End If

    End Sub

    ''' <summary>
    ''' Returns an untyped value holding True or False, which the caller compares with True. Every
    ''' path, including the Catch, calls CloseTunnel before returning, so the tunnel only lives for
    ''' the download.
    ''' </summary>
    Private Function connect()

        txt_remote_status.Text = "Connecting. Please wait..."
        Application.DoEvents()
        Threading.Thread.Sleep(1000)

        'check if can connect            
        Try
            If ConnectTunnel() = False Then
                CloseTunnel()
                txt_remote_status.Text = "Secure connection failed!"
                Return False
            End If

            ' Each reseller ID selects its own database, and unknown IDs use the default one. All
            ' strings point to localhost port 18001, the local end of the SSH forward, so the
            ' query reaches the server's MySQL port 3306.
            Select Case My.Resources.ResellerID
                Case 1377
                    con_updates.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=localhost; DATABASE=updates_1377; UID=updates_user; PASSWORD=DB_PASSWORD_PLACEHOLDER; OPTION=3; PORT=18001"
                Case 2786
                    con_updates.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=localhost; DATABASE=updates_2786; UID=updates_user; PASSWORD=DB_PASSWORD_PLACEHOLDER; OPTION=3; PORT=18001"
                Case 6714
                    con_updates.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=localhost; DATABASE=updates_6714; UID=updates_user; PASSWORD=DB_PASSWORD_PLACEHOLDER; OPTION=3; PORT=18001"

                Case Else
                    con_updates.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=localhost; DATABASE=updates; UID=updates_user; PASSWORD=DB_PASSWORD_PLACEHOLDER; OPTION=3; PORT=18001"


            End Select

            txt_remote_status.Text = "Downloading. Please wait..."
            Application.DoEvents()
            Threading.Thread.Sleep(1000)

            Sql = "SELECT remote_support_bin, iwsh_runtime_dll FROM dalvoria_aux_bins"

            da_updates = New OdbcDataAdapter(Sql, con_updates)
            ' Fill appends rows to a table without a primary key, so clearing first keeps row 0 as
            ' the fresh download on a repeated attempt.
            updates_table.Rows.Clear()
            ' Fill opens and closes con_updates itself. This must happen while the tunnel is up,
            ' which is why CloseTunnel comes after it.
            da_updates.Fill(updates_table)

            txt_remote_status.Text = "Remote support files downloaded."
            Application.DoEvents()
            Threading.Thread.Sleep(1000)

            CloseTunnel()

            Return True

        Catch ex As Exception
            CloseTunnel()
            txt_remote_status.Text = "Failed to download!"
            Return False
        End Try

    End Function
#End Region

#Region "Network Tunnel Connect Functions"

    ''' <summary>
    ''' Returns False if an earlier session cannot be dropped or if any step throws; otherwise the
    ''' tunnel is open on return. The session connects to SSH port 5577 with a three-second timeout.
    ''' </summary>
    Private Function ConnectTunnel() As Boolean

        Try
            'make sure we close any existing sshsession
            If Not IsNothing(SSHSession) Then
                ' Disconnects and then checks again. If the old session is still connected, it
                ' gives up instead of creating a second session that would compete for local port
                ' 18001.
                If SSHSession.isConnected() = True Then
                    SSHSession.disconnect()
                End If
                If SSHSession.isConnected() = True Then
                    Return False
                End If

            End If

            'Create new SSH Session
            Dim jsch As New jsch.JSch
            SSHSession = jsch.getSession(SSHUsername, SSHServerURL, 5577)
            SSHSession.setHost(SSHServerURL)

            'Set login credentials and connection timeout period
            SSHSession.setPassword(SSHPassword)
            SSHSession.setTimeout(3000)

            'Configure Session
            Dim config As New Hashtable
            config.Add("StrictHostKeyChecking", "no")
            ' After connecting, local port 18001 is forwarded to port 3306 on the server's own
            ' localhost.
            SSHSession.setConfig(config)

            'Open connection
            SSHSession.connect()

            'setup network tunnel
            SSHSession.setPortForwardingL(18001, "localhost", 3306)

        Catch ex As Exception
            txt_remote_status.Text = "Secure connection failed!"
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Swallows every error, including the one raised when no session was ever created, so callers
    ''' can use it on any exit path.
    ''' </summary>
    Private Sub CloseTunnel()
        Try
            SSHSession.disconnect()
        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
