' file_update's job. Its start (Form1_Load) ends with End, so it runs in a child process
' (TestHost.Hosted) that answers its message box and reports the text.
Public Class FileUpdateTests

    <Fact>
    Public Sub Replaces_Updater_with_downloaded_copy()
        Using folder As New InstallFolder
            File.WriteAllText(Path.Combine(folder.Dir, "Updater.exe"), "old")
            File.WriteAllText(Path.Combine(folder.Dir, "Updates", "Updater.exe"), "new")

            Assert.StartsWith("Completed!", Assert.Single(Hosted("file_update.exe")))
            Assert.Equal("new", File.ReadAllText(Path.Combine(folder.Dir, "Updater.exe")))
            Assert.False(File.Exists(Path.Combine(folder.Dir, "Updates", "Updater.exe")))
        End Using
    End Sub

    <Fact>
    Public Sub Reports_error_code_2_without_downloaded_copy()
        Using folder As New InstallFolder
            File.WriteAllText(Path.Combine(folder.Dir, "Updater.exe"), "old")

            Assert.Contains("Error Code 2", Assert.Single(Hosted("file_update.exe")))
            Assert.Equal("old", File.ReadAllText(Path.Combine(folder.Dir, "Updater.exe")))
        End Using
    End Sub
End Class
