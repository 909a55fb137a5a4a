Imports System.Net
Imports System.Net.Sockets

' Updater's start and its online update form (Form1), against the update server on this
' machine (stubs/updates: sshd on 5577, MariaDB behind the tunnel).
Public Class UpdateTests
    Inherits UpdaterKit

    Private Shared Function NewForm1() As Updater.Form1
        ' Shown so Load runs, as in the program.
        Dim f As New Updater.Form1
        f.Show()
        Return f
    End Function

    ' Check for updates, as Form1's button and its 1 s connection timer do.
    Private Shared Sub Check(ByVal f As Updater.Form1)
        Handle(f, "btn_check_Click")
        Handle(f, "timer_connection_Tick")
    End Sub

    <Fact>
    Public Sub Start_finds_install_folder_and_opens_update_form()
        Using inst As New InstallFolder, closer As New MsgBoxCloser
            ' Load reads the install folder from the registry key that InstallFolder sets up.
            Dim sf = Started()
            Assert.Equal(inst.Dir, Updater.start_form.prog_path)
            Assert.Equal(inst.Dir, Updater.start_form.db_path)
            Assert.Equal("DalvoRia Admin Utility 1.3.0.3", sf.Text)
            Dim shown As String = Nothing
            ' Started before the click: its ticks run inside the loop the click opens, record
            ' Form1's title and close it. shown is already set when Handle returns, with no Pump
            ' in between.
            Dim t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If TypeOf f Is Updater.Form1 Then shown = f.Text : f.Close() : t.Stop() : Exit For
                                   Next
                               End Sub
            t.Start()
            Handle(sf, "btn_updates_Click")
            Assert.NotNull(shown)
            sf.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Start_without_registry_key_says_not_installed()
        Dim exe = GetType(Updater.start_form).Assembly.Location
        Assert.Contains("unable to locate a valid registry key", Assert.Single(Hosted(exe)))
    End Sub

    <Fact>
    Public Sub Check_shows_versions_and_offers_newer_release()
        Using inst As New InstallFolder, closer As New MsgBoxCloser
            Registry.LocalMachine.OpenSubKey(InstallFolder.KeyName, True).SetValue("epos_version", "1.3.0.9")
            Publish("1.3.0.10", "1.3.0.3")
            Started()
            Dim f = NewForm1()
            Check(f)
            Assert.Equal("Connected", Ctl(f, "lab_connection").Text)
            Assert.Equal("1.3.0.9", Ctl(f, "txt_current_epos").Text)
            Assert.Equal("1.3.0.10", Ctl(f, "txt_latest_epos").Text)
            Assert.Equal("1.4.0.0", Ctl(f, "txt_main_beta").Text)
            Assert.True(Ctl(f, "btn_update_final").Enabled)
            Assert.False(Ctl(f, "btn_update_beta").Enabled)

            ' idle disconnect: the timeout closes the tunnel, the next tick shows it
            Handle(f, "timer_timeout_Tick")
            Handle(f, "timer_connection_Tick")
            Assert.Equal("Disconnected", Ctl(f, "lab_connection").Text)
            Assert.False(Ctl(f, "group_final").Enabled)
            Assert.Equal("", Ctl(f, "txt_latest_epos").Text)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Check_fails_when_tunnel_cannot_open()
        Using inst As New InstallFolder, closer As New MsgBoxCloser
            Publish("1.3.0.4", "1.3.0.3")
            Started()
            ' Holding port 18001 on loopback keeps the tunnel from opening.
            Dim busy As New TcpListener(IPAddress.Loopback, 18001)
            busy.Start()
            Try
                Dim f = NewForm1()
                Check(f)
                Assert.Contains("SSH protocol failure", Ctl(f, "txt_op").Text)
                Assert.Equal("Failed!", Ctl(f, "txt_result").Text)
                Assert.Equal("Disconnected", Ctl(f, "lab_connection").Text)
                f.Close()
            Finally
                ' Frees the port even when an assert fails.
                busy.Stop()
            End Try
        End Using
    End Sub

    Private Shared Sub UpdateToLatest(ByVal f As Updater.Form1, ByVal closer As MsgBoxCloser)
        Check(f)
        ' A default Yes, only when the caller hasn't queued its own answers.
        If closer.Replies.Count = 0 Then closer.Replies.Enqueue(DialogResult.Yes)
        Handle(f, "btn_update_final_Click")
        ' txt_result appears only when the update has finished, whether it worked or failed.
        Pump(Function() Ctl(f, "txt_result").Visible)
    End Sub

    <Fact>
    Public Sub Update_to_latest_installs_release_and_helpers()
        Using inst As New InstallFolder, closer As New MsgBoxCloser
            Databases(inst)
            Registry.LocalMachine.OpenSubKey(InstallFolder.KeyName, True).SetValue("epos_version", "1.3.0.3")
            ' The old program's text, expected later in Old\DalvoRia.exe.
            File.WriteAllText(Path.Combine(inst.Dir, "DalvoRia.exe"), "old dalvoria")
            Publish("1.3.0.4", "1.3.0.3")
            Started()
            Dim f = NewForm1()
            UpdateToLatest(f, closer)
            Assert.Equal("Success!", Ctl(f, "txt_result").Text)
            Assert.Equal("new dalvoria", File.ReadAllText(Path.Combine(inst.Dir, "DalvoRia.exe")))
            Assert.Equal("old dalvoria", File.ReadAllText(Path.Combine(inst.Dir, "Old", "DalvoRia.exe")))
            Assert.Equal("1.3.0.4", Registry.LocalMachine.OpenSubKey(InstallFolder.KeyName).GetValue("epos_version"))
            ' The helpers come from Publish's aux row, whose third column, 'stop', is
            ' StopNetShare.exe.
            Assert.Equal("stop", File.ReadAllText(Path.Combine(inst.Dir, "StopNetShare.exe")))
            Assert.Equal("file_update", File.ReadAllText(Path.Combine(inst.Dir, "file_update.exe")))
            f.Close()
        End Using
    End Sub

    ' The server's binary changes between the download and the verifying read: the old program is put back.
    <Fact>
    Public Sub Update_verify_mismatch_restores_old_program()
        Using inst As New InstallFolder, closer As New MsgBoxCloser
            Databases(inst)
            Registry.LocalMachine.OpenSubKey(InstallFolder.KeyName, True).SetValue("epos_version", "1.3.0.3")
            File.WriteAllText(Path.Combine(inst.Dir, "DalvoRia.exe"), "old dalvoria")
            Publish("1.3.0.4", "1.3.0.3")
            ' A view replaces the table, and its dalvoria_bin appends the connection id. The
            ' download and the verifying read, on different connections, therefore get different
            ' bytes.
            Sql("RENAME TABLE dalvoria_updates TO release_rows; CREATE VIEW dalvoria_updates AS SELECT epos_version, updater_version, reg_version, epos_beta_version, epos_beta_rev, download_status, updater_bin, CONCAT(dalvoria_bin, CONNECTION_ID()) AS dalvoria_bin, epos_beta_bin FROM release_rows;")
            Try
                Started()
                Dim f = NewForm1()
                UpdateToLatest(f, closer)
                Assert.Equal("Failed!", Ctl(f, "txt_result").Text)
                Assert.Contains("Verify fail!", Ctl(f, "txt_op").Text)
                Assert.Equal("old dalvoria", File.ReadAllText(Path.Combine(inst.Dir, "DalvoRia.exe")))
                f.Close()
            Finally
                ' Puts the table back for the tests that follow.
                Sql("DROP VIEW dalvoria_updates; RENAME TABLE release_rows TO dalvoria_updates;")
            End Try
        End Using
    End Sub

    ' A newer updater_version: Updates\Updater.exe is written, then file_update.exe replaces Updater.exe.
    <Fact>
    Public Sub SelfUpdate()
        Const name = "Tests.UpdateTests.SelfUpdate"
        If IsChild(name) Then
            Using closer As New MsgBoxCloser With {.Echo = True}
                Started()
                ' One answer for the update prompt and one for the box that follows.
                closer.Replies.Enqueue(DialogResult.Yes)
                closer.Replies.Enqueue(DialogResult.OK)
                UpdateToLatest(NewForm1(), closer)
            End Using
            Return
        End If
        Using inst As New InstallFolder
            Registry.LocalMachine.OpenSubKey(InstallFolder.KeyName, True).SetValue("epos_version", "1.3.0.4")
            File.WriteAllText(Path.Combine(inst.Dir, "Updater.exe"), "old updater")
            ' file_update.exe is taken from the test build, not from the aux row.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "file_update.exe"), Path.Combine(inst.Dir, "file_update.exe"))
            ' Hex gives a 0x literal, so updater_bin holds the bytes of "new updater".
            Publish("1.3.0.4", "1.3.0.9", Hex("new updater"))
            Dim updater = Path.Combine(inst.Dir, "Updater.exe")
            ' file_update waits a second, moves Updates\Updater.exe into place and says so in a box
            ' that no one closes in its process: it is ended once the move is seen.
            Dim texts = InChild(name, after_exit:=Sub()
                                                      Try
                                                          Pump(Function() File.Exists(updater) AndAlso File.ReadAllText(updater) = "new updater", 30)
                                                      Finally
                                                          ' Ends file_update, whose command line names the
                                                          ' install folder, so the child's output closes and
                                                          ' InChild can return.
                                                          EndStarted(inst)
                                                      End Try
                                                  End Sub)
            Assert.Contains(texts, Function(t) t.StartsWith("The update service must now close"))
            ' Updates\Updater.exe was moved into place, not copied.
            Assert.False(File.Exists(Path.Combine(inst.Dir, "Updates", "Updater.exe")))
        End Using
    End Sub

End Class
