Imports System.Reflection

' Drives Updater's forms as their buttons and timers do (handlers by name), and plays the
' vendor's side of the update server (rows loaded with the mariadb client, as its admin).
Public MustInherit Class UpdaterKit

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Protected Shared Function Ctl(ByVal form As Object, ByVal name As String) As Object
        Dim p = form.GetType.GetProperty(name, Flags)
        Return If(p IsNot Nothing, p.GetValue(form), form.GetType.GetField(name, Flags).GetValue(form))
    End Function

    Protected Shared Sub Handle(ByVal form As Object, ByVal handler As String)
        form.GetType.GetMethod(handler, Flags).Invoke(form, New Object() {form, EventArgs.Empty})
    End Sub

    Protected Shared Sub Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        Dim until = Now.AddSeconds(seconds)
        While Not done() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(done(), "timed out")
    End Sub

    ' start_form as the program starts it: Load finds the install folder from the registry.
    Protected Shared Function Started() As Updater.start_form
        Dim sf As New Updater.start_form
        sf.Show()
        Return sf
    End Function

    Protected Shared Sub Sql(ByVal text As String)
        Dim psi As New ProcessStartInfo("mariadb", "updates") With {.UseShellExecute = False, .RedirectStandardInput = True}
        Using p = Process.Start(psi)
            p.StandardInput.Write(text)
            p.StandardInput.Close()
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    Protected Shared Function Hex(ByVal value As String) As String
        Return Hex(System.Text.Encoding.ASCII.GetBytes(value))
    End Function

    Protected Shared Function Hex(ByVal bytes As Byte()) As String
        Return "0x" & BitConverter.ToString(bytes).Replace("-", "")
    End Function

    ' One release row and one helper-binaries row; each binary is its own name as text unless given.
    Protected Shared Sub Publish(ByVal epos As String, ByVal updater_version As String, Optional ByVal updater_bin As String = "'updater'", Optional ByVal remote_support_bin As String = "'remote'")
        Sql("DELETE FROM dalvoria_updates; DELETE FROM dalvoria_aux_bins;" &
            "INSERT INTO dalvoria_updates VALUES ('" & epos & "','" & updater_version & "','1','1.4.0.0','7',1," & updater_bin & ",'new dalvoria','beta dalvoria');" &
            "INSERT INTO dalvoria_aux_bins VALUES ('file_update','start','stop','zip','setacl','adodb','jro','iwsh'," & remote_support_bin & ");")
    End Sub

    ' The install folder's databases: the blank pair that DalvoRia ships, and the rows these tests need.
    Protected Shared Sub Databases(ByVal inst As InstallFolder, Optional ByVal patches As String = "x1xx2x")
        For Each db In {"settings.mdb", "epos-db.mdb"}
            File.Copy(Path.Combine(BlankDir(), db), Path.Combine(inst.Dir, "Database", db), True)
        Next
        ' as DalvoRia's own start (db_sync) leaves version_info
        Jet(inst, "epos-db.mdb", "ALTER TABLE version_info ADD COLUMN installed_patches TEXT(50)", "DELETE FROM version_info", "INSERT INTO version_info (entry_id, db_version, installed_patches) VALUES (1, '1.3.0.3', '" & patches & "')")
    End Sub

    Protected Shared Function BlankDir() As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "DB_BLANK")
    End Function

    ' Runs SQL on one of the install folder's databases through the Jet stand-in that Updater uses.
    Protected Shared Sub Jet(ByVal inst As InstallFolder, ByVal db As String, ByVal ParamArray sql As String())
        Dim asm = GetType(Updater.start_form).Assembly
        Dim con = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbConnection"), "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & Path.Combine(inst.Dir, "Database", db))
        con.Open()
        Try
            For Each s In sql
                Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbCommand"), s, con).ExecuteNonQuery()
            Next
        Finally
            con.Close()
        End Try
    End Sub

    Protected Shared Function JetValue(ByVal inst As InstallFolder, ByVal db As String, ByVal sql As String) As Object
        Dim asm = GetType(Updater.start_form).Assembly
        Dim con = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbConnection"), "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & Path.Combine(inst.Dir, "Database", db))
        con.Open()
        Try
            Return Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbCommand"), sql, con).ExecuteScalar()
        Finally
            con.Close()
        End Try
    End Function

    ' A test body that ends with End runs again in a child xunit run (UPDATER_CHILD names it);
    ' returns the texts of the message boxes the child showed. after_exit runs once the child has
    ' ended; it must end any program the child started, since that one holds the child's output open.
    Protected Shared Function InChild(ByVal test As String, Optional ByVal env As Dictionary(Of String, String) = Nothing, Optional ByVal after_exit As Action = Nothing) As List(Of String)
        Dim runner = Environment.GetCommandLineArgs()(0)   ' xunit.console.exe
        Dim psi As New ProcessStartInfo("mono", """" & runner & """ """ & GetType(UpdaterKit).Assembly.Location & """ -noshadow -method " & test) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("UPDATER_CHILD") = test
        If env IsNot Nothing Then
            For Each kv In env
                psi.EnvironmentVariables(kv.Key) = kv.Value
            Next
        End If
        Using p = Process.Start(psi)
            Dim output = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(120000) Then p.Kill()
            If after_exit IsNot Nothing Then after_exit()
            Return output.Result.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("MsgBox: ")).Select(Function(l) l.Substring(8).Replace("\n", vbLf)).ToList
        End Using
    End Function

    ' Ends the programs started from the install folder (their command line names it).
    Protected Shared Sub EndStarted(ByVal inst As InstallFolder)
        For Each pid In Directory.GetDirectories("/proc").Select(Function(d) Path.GetFileName(d)).Where(Function(d) d.All(AddressOf Char.IsDigit))
            Try
                If File.ReadAllText("/proc/" & pid & "/cmdline").Contains(inst.Dir) Then Process.GetProcessById(CInt(pid)).Kill()
            Catch ex As Exception
            End Try
        Next
    End Sub

    Protected Shared Function IsChild(ByVal test As String) As Boolean
        Return Environment.GetEnvironmentVariable("UPDATER_CHILD") = test
    End Function

End Class
