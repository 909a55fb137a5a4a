' support_utils (log mail, remote support), pos_explorer (OPOS devices) and the two share programs.
Public Class SupportTests
    Inherits UpdaterKit

    ''' <summary>
    ''' The multi-string value named Database under this key is the share the two programs make and
    ''' remove.
    ''' </summary>
    Private Const SharesKey As String = "SYSTEM\CurrentControlSet\Services\LanmanServer\Shares"

    Private Shared Function PartExe(ByVal part As String, ByVal exe As String) As String
        ' BaseDirectory is tests/bin/<config>/net48/; after the trailing "/" is trimmed, the
        ' parent folder's name is the config, e.g. Debug.
        Dim config = Path.GetFileName(Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)))   ' tests/bin/<config>/net48
        ' Four ".." lead from net48 up past <config>, bin and tests, then down into the other
        ' part's matching build output.
        Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", part, "src", "bin", config, "net48", exe))
    End Function

    Private Shared Function ShareRecord() As String()
        Using key = Registry.LocalMachine.OpenSubKey(SharesKey)
            ' Nothing when either the key or the value is missing; otherwise entries such as
            ' "Path=...".
            Return If(key Is Nothing, Nothing, CType(key.GetValue("Database"), String()))
        End Using
    End Function

    ''' <summary>
    ''' CreateSubKey makes sure the key exists, and False keeps DeleteValue quiet when the value is
    ''' absent, so a share left from an earlier run can't skew the checks.
    ''' </summary>
    Private Shared Sub DropShare()
        Using key = Registry.LocalMachine.CreateSubKey(SharesKey)
            key.DeleteValue("Database", False)
        End Using
    End Sub

    <Fact>
    Public Sub StartNetShare_shares_database_and_StopNetShare_removes_it()
        Using inst As New InstallFolder
            DropShare()
            Assert.Empty(Hosted(PartExe("004_StartNetShare", "StartNetShare.exe")))
            ' The share points at the install folder's Database directory.
            Assert.Contains("Path=" & inst.Dir & "\Database", ShareRecord())
            Assert.Empty(Hosted(PartExe("004_StartNetShare", "StartNetShare.exe")))   ' 22: already shared
            Assert.Empty(Hosted(PartExe("006_StopNetShare", "StopNetShare.exe")))
            ' Removing the share removes the whole value.
            Assert.Null(ShareRecord())
        End Using
    End Sub

    <Fact>
    Public Sub StartNetShare_says_when_it_fails()
        Using inst As New InstallFolder
            DropShare()
            ' Without the Database folder the share has nothing to point at.
            Directory.Delete(Path.Combine(inst.Dir, "Database"), True)
            Assert.Contains("Error code: 24", Assert.Single(Hosted(PartExe("004_StartNetShare", "StartNetShare.exe"))))
            ' A failed start leaves no share record.
            Assert.Null(ShareRecord())
        End Using
    End Sub

    <Fact>
    Public Sub Send_log_mails_it_to_support()
        Using inst As New InstallFolder, closer As New MsgBoxCloser
            Databases(inst)
            Jet(inst, "settings.mdb", "UPDATE settings SET business_name = 'Corner Shop'")
            File.WriteAllText(Path.Combine(inst.Dir, "Logs", "syslog.txt"), "till started")
            ' New mail lands in the "new" subfolder of the sink, /tmp/smtp-sink unless
            ' SMTP_SINK_DIR says otherwise.
            Dim sink = Path.Combine(If(Environment.GetEnvironmentVariable("SMTP_SINK_DIR"), "/tmp/smtp-sink"), "new")
            ' Counted first, so the check at 246 shows exactly one new mail however many runs came
            ' before.
            Dim before = If(Directory.Exists(sink), Directory.GetFiles(sink).Length, 0)
            Started()
            Dim f As New Updater.support_utils
            f.Show()
            Handle(f, "btn_send_Click")
            Assert.Contains("Log files sent successfully!", closer.Texts)
            ' The newest file by write time is taken as this test's mail.
            Dim mail = File.ReadAllText(Directory.GetFiles(sink).OrderBy(Function(m) File.GetLastWriteTime(m)).Last)
            Assert.Equal(before + 1, Directory.GetFiles(sink).Length)
            ' The business name set above is part of the mail.
            Assert.Contains("SysLog: Corner Shop", mail)
            Assert.Contains("till started", mail)
            f.Close()
        End Using
    End Sub

    ' RemoteSupport.exe comes from the server (here StartNetShare's bytes, so that its start shows).
    <Fact>
    Public Sub RemoteSupport()
        Const name = "Tests.SupportTests.RemoteSupport"
        ' True only inside the child run that InChild starts for this test.
        If IsChild(name) Then
            ' Echo prints each box on the output as a "MsgBox: " line, which InChild collects.
            Using closer As New MsgBoxCloser With {.Echo = True}
                Started()
                Dim f As New Updater.support_utils
                f.Show()
                Handle(f, "btn_remote_start_Click")
                ' Reached only if the handler returns without ending the process; the "MsgBox: "
                ' prefix turns the status text into a collected line that fails the Assert.Empty
                ' at 273.
                Console.WriteLine("MsgBox: ended without End: " & Ctl(f, "txt_remote_status").Text)
            End Using
            Return
        End If
        Using inst As New InstallFolder
            Databases(inst)
            DropShare()
            ' Publishing StartNetShare's bytes makes the started program leave a visible trace: a
            ' share record.
            Dim bin = File.ReadAllBytes(PartExe("004_StartNetShare", "StartNetShare.exe"))
            Publish("1.3.0.3", "1.3.0.3", remote_support_bin:=Hex(bin))
            Dim profile = Path.Combine(inst.Dir, "AllUsers")
            ' ALLUSERSPROFILE points into the install folder, so the Start Menu shortcut is
            ' written where this test can read it.
            Assert.Empty(InChild(name, New Dictionary(Of String, String) From {{"ALLUSERSPROFILE", profile}}))
            Assert.Equal(bin, File.ReadAllBytes(Path.Combine(inst.Dir, "RemoteSupport.exe")))
            Dim link = File.ReadAllText(Path.Combine(profile, "Start Menu", "Programs", "DalvoRia", "DalvoRia Remote Support.lnk"))
            Assert.Contains("RemoteSupport.exe", link)
            ' Waits up to 30 s for the launched copy to create the share; DropShare then removes
            ' it.
            Pump(Function() ShareRecord() IsNot Nothing, 30)
            DropShare()
        End Using
    End Sub

    <Fact>
    Public Sub Pos_explorer_tests_and_saves_devices()
        Using inst As New InstallFolder, closer As New MsgBoxCloser
            Databases(inst)
            Dim out = Path.Combine(inst.Dir, "pos")
            ' Device output goes to files in this folder, which are checked at 305-307.
            Environment.SetEnvironmentVariable("POS_STUB_DIR", out)
            Started()
            Dim f As New Updater.pos_explorer
            f.Show()
            Dim lists = {"lv_printers", "lv_drawers", "lv_displays"}.Select(Function(n) CType(Ctl(f, n), ListView)).ToArray
            For Each lv In lists
                ' Each list shows one device, not yet in use ("No" in column 3).
                Assert.Equal("No", Assert.Single(lv.Items.Cast(Of ListViewItem)).SubItems(3).Text)
            Next
            For Each lv In lists
                lv.Items(0).Selected = True
                Handle(f, "btn_use_selected_Click")
                Assert.StartsWith("Yes (", lv.Items(0).SubItems(3).Text)
                closer.Texts.Clear()
                Handle(f, "btn_test_selected_Click")
                ' Waits for both the result box and the idle worker.
                Pump(Function() closer.Texts.Count > 0 AndAlso Not CType(Ctl(f, "TestWorker"), ComponentModel.BackgroundWorker).IsBusy)
                Assert.Contains("tested successfully", closer.Texts(0))
                ' Deselected so the next list's button acts on its own item only.
                lv.Items(0).Selected = False
            Next
            Assert.Contains("DalvoRia OPOS Test Print - OK", File.ReadAllText(Path.Combine(out, "printer.txt")))
            Assert.Contains("drawer opened", File.ReadAllText(Path.Combine(out, "drawer.txt")))
            Assert.Contains("0,0: DalvoRia Test - OK", File.ReadAllText(Path.Combine(out, "display.txt")))

            lists(0).Items(0).Selected = True
            ' Only the printer is deselected before exit, so only its saved id becomes "-1".
            Handle(f, "btn_deselect_Click")
            Handle(f, "btn_exit_Click")
            Assert.Equal("-1", JetValue(inst, "settings.mdb", "SELECT opos_printer_id FROM settings"))
            ' The drawer keeps its saved id: the device's name followed by its output file path.
            Assert.Equal("POS Stand-inCash Drawer" & Path.Combine(out, "drawer.txt"), JetValue(inst, "settings.mdb", "SELECT opos_drawer_id FROM settings"))
        End Using
    End Sub

End Class
