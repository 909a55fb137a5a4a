Imports System.Reflection
Imports DalvoRia

' The till's start: Load on a fresh install folder, the licence gate, the terminal modes
' and a device fault. Each start is the program's own: the default instance, Load run by Show;
' the registration popup is answered with Cancel.
Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' Disposed last in Dispose, after the till and the closer. Its Dir is the root for every path
    ''' built here, and its KeyName is the registry key the licence tests read and write.
    ''' </summary>
    Private ReadOnly inst As New InstallFolder
    ''' <summary>
    ''' Tests search closer.Texts for the wording of messages shown during a start, such as the OPOS
    ''' fault and the short-key refusal.
    ''' </summary>
    Private ReadOnly closer As New MsgBoxCloser
    ''' <summary>
    ''' Written on a timer thread by cancel_popup and read on the test thread after start returns.
    ''' An empty string means a popup showed with no stored key.
    ''' </summary>
    Private popup_key As String   ' CurrentKey of the registration popup; Nothing while none showed
    ''' <summary>
    ''' Disposed before each new start and in Dispose, so at most one till form from this class is
    ''' alive at a time.
    ''' </summary>
    Private till As terminal_screen

    ''' <summary>
    ''' Copies the two blank databases into the install folder and puts shell scripts under the
    ''' share executables' names. Each script leaves a marker file that ran() polls for. File.Copy
    ''' does not create folders, so Database/DB_BLANK must already exist under inst.Dir.
    ''' </summary>
    Public Sub New()
        Dim blanks = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "DB_BLANK")
        For Each f In {"settings.mdb", "epos-db.mdb"}
            File.Copy(Path.Combine(blanks, f), Path.Combine(inst.Dir, "Database", "DB_BLANK", f))
        Next
        For Each exe In {"StartNetShare.exe", "StopNetShare.exe"}   ' record that they were started
            ' Each script touches "<name>.ran" beside itself. For example, StartNetShare.exe
            ' leaves StartNetShare.exe.ran.
            File.WriteAllText(Path.Combine(inst.Dir, exe), "#!/bin/sh" & vbLf & "touch """ & Path.Combine(inst.Dir, exe) & ".ran""" & vbLf)
            ' WaitForExit makes sure the execute bit is set before any start can launch the
            ' script.
            Process.Start("chmod", "+x """ & Path.Combine(inst.Dir, exe) & """").WaitForExit()
        Next
    End Sub

    Private Sub start()
        ' My.Forms gives out a new form once the old one is disposed, so every start runs Load
        ' again on a fresh form.
        If till IsNot Nothing Then till.Dispose()
        ' Shared state an earlier start in this process left behind
        terminal_screen.checkout = New DataTable
        terminal_screen.ds = New DataSet
        ' Both fields are non-public statics, so reflection is the only way to reset them. Setting
        ' is_client to False keeps an earlier client-mode start from leaking into the next one.
        GetType(db_sync).GetField("ds", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New DataSet)
        GetType(db_sync).GetField("is_client", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, False)
        ' Cleared so that cancel_popup acts on this start's popup only.
        popup_key = Nothing
        ' Show runs Load on this thread, while the timer ticks every 200 ms on pool threads. That
        ' lets the popup be answered while Load is still running. Leaving the Using block stops
        ' the polling once Show returns.
        Using t As New Threading.Timer(AddressOf cancel_popup, Nothing, 200, 200)
            till = DalvoRia.My.MyProject.Forms.terminal_screen
            till.Show()
        End Using
    End Sub

    Private Sub cancel_popup(ByVal state As Object)
        Try
            ' This runs off the UI thread, so ToList takes a snapshot of OpenForms. If the
            ' collection changes during the copy, the catch below swallows the exception and the
            ' next tick tries again.
            For Each f In Application.OpenForms.OfType(Of registration_popup).ToList
                ' The popup_key check means only the first visible popup of a start is recorded
                ' and cancelled. IsHandleCreated is required before BeginInvoke can be used.
                If f.Visible AndAlso f.IsHandleCreated AndAlso popup_key Is Nothing Then
                    popup_key = If(f.CurrentKey, "")
                    ' BeginInvoke runs the click on the popup's own thread, and this timer thread
                    ' does not wait for it.
                    f.BeginInvoke(New MethodInvoker(AddressOf f.Cancel_Button.PerformClick))
                End If
            Next
        Catch ex As InvalidOperationException   ' the list changed while read
        End Try
    End Sub

    ' Runs one statement on a database of the install folder through the program's own OleDb.
    Private Sub exec(ByVal db As String, ByVal sql As String, Optional ByVal folder As String = Nothing)
        Dim asm = GetType(terminal_screen).Assembly
        ' Uses the OleDb types from the program's assembly, late-bound through Object. For
        ' example, exec("settings.mdb", sql) opens "Data Source = <Dir>/Database/settings.mdb".
        Dim con As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbConnection"), "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & If(folder, inst.Dir & "/Database") & "/" & db)
        con.Open()
        Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbCommand"), sql, con).ExecuteNonQuery()
        con.Close()
    End Sub

    Private Function syslog() As String
        Return File.ReadAllText(Path.Combine(inst.Dir, "Logs", "syslog.txt"))
    End Function

    ''' <summary>
    ''' Writes a share named Database into the LanmanServer Shares key in its MultiString layout,
    ''' with Path set to the given folder. The share tests delete it in Finally.
    ''' </summary>
    Private Sub share_database(ByVal folder As String)
        Using key = Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Services\LanmanServer\Shares")
            key.SetValue("Database", {"CSCFlags=0", "MaxUses=4294967295", "Path=" & folder, "Permissions=0", "Remark=", "Type=0"}, RegistryValueKind.MultiString)
        End Using
    End Sub

    ''' <summary>
    ''' Polls up to 50 times at 100 ms, about 5 seconds, for the marker a script writes. A False
    ''' result always costs the full wait.
    ''' </summary>
    Private Function ran(ByVal exe As String) As Boolean
        For i = 1 To 50
            If File.Exists(Path.Combine(inst.Dir, exe & ".ran")) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    ''' <summary>
    ''' Checks the state a start leaves when no licence is accepted: sale, input and admin are off,
    ''' login is on, and none of the three licence flags is set.
    ''' </summary>
    Private Sub assert_locked()
        Assert.False(till.btn_complete.Enabled)
        Assert.False(till.txt_input.Enabled)
        Assert.False(till.btn_admin.Enabled)
        Assert.True(till.btn_login.Enabled)
        ' Or on Booleans is False only when all three flags are False.
        Assert.False(terminal_screen.web_sync_licenced Or terminal_screen.eft_licenced Or terminal_screen.eem_enable)
    End Sub

    <Fact>
    Public Sub Start_FreshInstall_MakesAndMigratesDatabases_TillLocked()
        start()
        Assert.True(File.Exists(Path.Combine(inst.Dir, "Database", "settings.mdb")))
        Assert.True(File.Exists(Path.Combine(inst.Dir, "Database", "epos-db.mdb")))
        Assert.Equal("1.3.0.3", terminal_screen.ds.Tables("settings").Rows(0)("db_version"))
        Assert.Contains("EPOS DB: 1.3.0.3", syslog())
        Assert.Contains("System startup completed.", syslog())
        ' An empty string, not Nothing, shows that the popup appeared on a fresh install with no
        ' key to show.
        Assert.Equal("", popup_key)
        assert_locked()
        For Each t In {"settings", "eft_settings", "stock", "users", "ud_settings", "hq_settings", "smtp_settings", "sync_settings"}
            Assert.True(terminal_screen.ds.Tables.Contains(t), t)
        Next
        Assert.EndsWith("epos-db.mdb", terminal_screen.con.ConnectionString)
        Assert.Contains("<!--ORDER_CONTENTS-->", File.ReadAllText(Path.Combine(inst.Dir, "Working", "POTemplate.html")))
    End Sub

    <Fact>
    Public Sub Start_StoredKeyNotVerified_RenewalRefused_PopupShowsKey_TillLocked()
        ' 97 characters, stored under the install key before the start.
        ' RegistrationPopup_MachineId_Website_ShortKeyRefused shows that 96 is refused for length.
        Dim key = New String("7"c, 97)
        Using reg = Registry.LocalMachine.OpenSubKey(InstallFolder.KeyName, True)
            reg.SetValue("key", key)
        End Using
        start()
        Assert.Equal(key, popup_key)
        Assert.Contains("AutoLicence SSH failure!", syslog())
        assert_locked()
    End Sub

    <Fact>
    Public Sub RegistrationPopup_MachineId_Website_ShortKeyRefused()
        Dim log = Path.Combine(inst.Dir, "stub.log")
        ' The website button is expected to write the address it opens to this file. The loop
        ' below waits up to 5 s for it.
        Environment.SetEnvironmentVariable("STUB_LOG", log)
        Using popup As New registration_popup
            popup.Show()
            popup.btn_generate.PerformClick()
            ' Four groups of at least eight upper-case hex digits, joined by hyphens.
            Assert.Matches("^[0-9A-F]{8,}-[0-9A-F]{8,}-[0-9A-F]{8,}-[0-9A-F]{8,}$", popup.txt_machine_id.Text)
            popup.btn_website.PerformClick()
            For i = 1 To 50
                If File.Exists(log) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Contains("?mid=" & popup.txt_machine_id.Text, File.ReadAllText(log))
            ' One character shorter than the stored key in
            ' Start_StoredKeyNotVerified_RenewalRefused_PopupShowsKey_TillLocked. The refusal must
            ' leave the registry without a key.
            popup.txt_key.Text = New String("7"c, 96)
            popup.btn_activate.PerformClick()
        End Using
        Assert.Contains(closer.Texts, Function(t) t.StartsWith("Invalid key length"))
        Using reg = Registry.LocalMachine.OpenSubKey(InstallFolder.KeyName)
            Assert.Null(reg.GetValue("key"))
        End Using
    End Sub

    <Fact>
    Public Sub ServerMode_SharesDatabase()
        start()
        ' The first start creates settings.mdb, so the UPDATE has a table to change. The second
        ' start reads the new mode.
        exec("settings.mdb", "UPDATE settings SET terminal_mode = 2")
        start()
        Assert.True(ran("StartNetShare.exe"))
        Assert.False(ran("StopNetShare.exe"))
    End Sub

    <Fact>
    Public Sub IndependentMode_StopsAnExistingShare()
        ' A share left over from before. A fresh settings database leaves the mode at its default,
        ' and that start must stop the share and keep using the local file.
        share_database(inst.Dir & "\Database")
        Try
            start()
            Assert.True(ran("StopNetShare.exe"))
            Assert.EndsWith(inst.Dir & "\Database\epos-db.mdb", terminal_screen.con.ConnectionString)
        Finally
            ' Passing False to DeleteValue means no exception is thrown if the value is already
            ' gone.
            Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\LanmanServer\Shares", True).DeleteValue("Database", False)
        End Try
    End Sub

    <Fact>
    Public Sub ClientMode_ReadsTheServersDatabase()
        start()
        Dim server = inst.Dir & "/Server"
        Directory.CreateDirectory(server)
        File.Copy(Path.Combine(inst.Dir, "Database", "epos-db.mdb"), Path.Combine(server, "epos-db.mdb"))
        ' This row exists only in the server's copy, so finding it through terminal_screen.con
        ' proves that reads go to the server.
        exec("epos-db.mdb", "INSERT INTO departments (department_name) VALUES ('server only')", server)
        exec("settings.mdb", "UPDATE settings SET terminal_mode = 1, server_ip = '127.0.0.1'")
        ' The connection string reaches the file through the share name Database, which this call
        ' registers.
        share_database(server)
        Try
            start()
            Assert.Equal("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //127.0.0.1/Database/epos-db.mdb", terminal_screen.con.ConnectionString)
            Dim t As New DataTable
            Dim da As Object = Activator.CreateInstance(GetType(terminal_screen).Assembly.GetType("System.Data.OleDb.OleDbDataAdapter"), "SELECT * FROM departments WHERE department_name = 'server only'", terminal_screen.con)
            da.Fill(t)
            Assert.Equal(1, t.Rows.Count)
            Assert.Contains("System startup completed.", syslog())
        Finally
            Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\LanmanServer\Shares", True).DeleteValue("Database", False)
        End Try
    End Sub

    <Fact>
    Public Sub DeviceFault_DoesNotStopTheStart()
        start()
        ' Enables a printer whose id matches no device. The start must still reach completion
        ' after the message.
        exec("settings.mdb", "UPDATE settings SET rs232_enable = True, opos_printer_enable = True, opos_printer_id = 'no such printer'")
        start()
        Assert.Contains(closer.Texts, Function(t) t.Contains("OPOS"))
        Assert.Contains("System startup completed.", syslog())
        assert_locked()
    End Sub

    <Fact>
    Public Sub WorkerThread_SeesTheRunningTillsDrawerTimer()
        start()
        ' Enabled on the test thread and then read through the default instance on a new thread.
        ' If seen is True, that thread got the running form rather than a fresh one.
        till.timer_opos_drawer.Enabled = True
        Dim seen As Boolean
        Dim worker As New Threading.Thread(Sub() seen = DalvoRia.My.MyProject.Forms.terminal_screen.timer_opos_drawer.Enabled)
        worker.Start()
        worker.Join()
        ' Switched off before the assert, so the timer stops whatever the outcome.
        till.timer_opos_drawer.Enabled = False
        Assert.True(seen)
    End Sub

    ''' <summary>
    ''' The till goes first, while the closer still exists, and the folder goes last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If till IsNot Nothing Then till.Dispose()
        closer.Dispose()
        inst.Dispose()
    End Sub
End Class
