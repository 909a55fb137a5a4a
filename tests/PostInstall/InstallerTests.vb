' The installer's job, run as its setup host runs it, through the example beside 001.
Public Class InstallerTests

    ''' <summary>
    ''' Per-user folder the old databases are moved from; success expects its grandparent, the
    ''' vendor folder, to be gone afterwards.
    ''' </summary>
    Private ReadOnly old_db As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CaldeRa Apps", "DalvoRia", "Database")

    Private Shared Sub RunInstaller(ByVal dir As String)
        Global.PostInstall.PostInstall.Main({dir})
    End Sub

    <Fact>
    Public Sub Install_moves_old_databases_and_licence_key()
        Using folder As New InstallFolder, closer As New MsgBoxCloser
            Directory.CreateDirectory(old_db)
            File.WriteAllText(Path.Combine(old_db, "epos-db.mdb"), "epos")
            File.WriteAllText(Path.Combine(old_db, "settings.mdb"), "settings")
            Registry.CurrentUser.CreateSubKey("SOFTWARE\CaldeRa\DalvoRia").SetValue("key", "K-1")

            RunInstaller(folder.Dir)

            ' A successful install shows no message box.
            Assert.Empty(closer.Texts)
            Assert.Equal("epos", File.ReadAllText(Path.Combine(folder.Dir, "Database", "epos-db.mdb")))
            Assert.Equal("settings", File.ReadAllText(Path.Combine(folder.Dir, "Database", "settings.mdb")))
            ' Two GetDirectoryName steps climb from Database past DalvoRia to CaldeRa Apps, so the
            ' whole tree must be removed.
            Assert.False(Directory.Exists(Path.GetDirectoryName(Path.GetDirectoryName(old_db))))
            ' The licence key moves from HKCU to the suite's HKLM key, and the HKCU vendor key is
            ' deleted.
            Assert.Equal("K-1", Registry.LocalMachine.OpenSubKey(InstallFolder.KeyName).GetValue("key"))
            Assert.Null(Registry.CurrentUser.OpenSubKey("SOFTWARE\CaldeRa"))
        End Using
    End Sub

    <Fact>
    Public Sub Install_reports_missing_HKLM_key()
        Using folder As New InstallFolder, closer As New MsgBoxCloser
            ' Without the HKLM key the installer must report one failure and keep the HKCU licence
            ' key.
            Registry.LocalMachine.DeleteSubKeyTree(InstallFolder.KeyName)
            Registry.CurrentUser.CreateSubKey("SOFTWARE\CaldeRa\DalvoRia").SetValue("key", "K-1")
            Try
                RunInstaller(folder.Dir)

                Assert.Contains("System registry key processing failed!", Assert.Single(closer.Texts))
                Assert.Equal("K-1", Registry.CurrentUser.OpenSubKey("SOFTWARE\CaldeRa\DalvoRia").GetValue("key"))
            Finally
                ' The failed install leaves the HKCU key behind; False tolerates it being gone.
                Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\CaldeRa", False)
            End Try
        End Using
    End Sub
End Class
