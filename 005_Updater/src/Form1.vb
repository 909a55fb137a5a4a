Imports System.Collections
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Drawing
Imports System.IO
Imports Microsoft.Win32
Imports Tamir.SharpSsh

Public Class Form1

    ''' <summary>
    ''' Adapter reused for every query against the update server. Each method replaces it with a new
    ''' one bound to the current sql and to con, and that only reaches the server while the SSH
    ''' forward from ConnectTunnel is up.
    ''' </summary>
    Dim da_updates As New OdbcDataAdapter
    Dim sql As String
    ''' <summary>
    ''' Shared DataSet. The 'updates' table holds the server row read by connect(), and the download
    ''' and verify queries later refill it. 'bins' and 'version_info' also live here. Code always
    ''' reads the server row as Rows(0), so each refill clears the rows first.
    ''' </summary>
    Dim ds As New DataSet
    Dim con As New OdbcConnection
    ''' <summary>
    ''' Form-level loop counter used by the byte-by-byte verify loops.
    ''' </summary>
    Dim i As Integer
    Dim line_count As Integer = 0
    ''' <summary>
    ''' Set by fail() during a worker run and checked by UpdateWorker_DoWork between stages, so
    ''' later stages are skipped after a failure. DoWork resets it at the start of each run.
    ''' </summary>
    Dim stop_now As Boolean
    ''' <summary>
    ''' True only for a run started from the beta button; btn_check_Click resets it. It picks the
    ''' beta binary column and the epos_beta_version registry value in epos_update. It also forces
    ''' the main program stage in DoWork and CalculateProgressBar.
    ''' </summary>
    Dim beta As Boolean
    Dim binwriter As BinaryWriter
    ''' <summary>
    ''' Holds 1 after a tick saw the session connected and 0 otherwise, so the disconnect message is
    ''' appended only once, when the state changes from connected to disconnected.
    ''' </summary>
    Dim LastConnectionState As Integer = 0  'Auxillary for the connection timer state
    ''' <summary>
    ''' Created by ConnectTunnel and disconnected by CloseTunnel. It is Nothing until the first
    ''' check, and the connection timer treats that the same as a dropped session.
    ''' </summary>
    Dim SSHSession As Tamir.SharpSsh.jsch.Session
    Dim SSHUsername As String = "UPDATES_SSH"
    Dim SSHPassword As String = "SSH_PASSWORD_PLACEHOLDER"
    Dim SSHServerURL As String = "ssh.updates-vendor.example"

    ''' <summary>
    ''' Only chooses the ODBC connection string; no connection is made until Check For Updates is
    ''' pressed. Every variant points at localhost port 18001, the local end of the forward set up
    ''' in ConnectTunnel. ResellerID changes only the database name, with Case Else as the default.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts the polling that keeps the connection label and the download groups in step with
        ' the SSH session.
        Me.timer_connection.Enabled = True
        Select Case My.Resources.ResellerID
            Case 1377
                con.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=localhost; DATABASE=updates_1377; UID=updates_user; PASSWORD=DB_PASSWORD_PLACEHOLDER; OPTION=3; PORT=18001"
            Case 2786
                con.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=localhost; DATABASE=updates_2786; UID=updates_user; PASSWORD=DB_PASSWORD_PLACEHOLDER; OPTION=3; PORT=18001"
            Case 6714
                con.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=localhost; DATABASE=updates_6714; UID=updates_user; PASSWORD=DB_PASSWORD_PLACEHOLDER; OPTION=3; PORT=18001"
            Case Else
                con.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=localhost; DATABASE=updates; UID=updates_user; PASSWORD=DB_PASSWORD_PLACEHOLDER; OPTION=3; PORT=18001"
        End Select

        txt_op.Text = ControlChars.NewLine & "Press 'Check For Updates' button when ready."
    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the tunnel, then reads the version row into ds 'updates'. If either step fails it
    ''' writes the reason to txt_op and returns False. It is declared without a return type, so it
    ''' returns an Object holding the Boolean that btn_check_Click tests with Not.
    ''' </summary>
    Private Function connect()
        Try
            ' The tunnel must exist before Fill, because the ODBC connection reaches the server
            ' only through the forwarded local port.
            If Not ConnectTunnel() Then
                CloseTunnel()
                txt_op.Text &= ControlChars.NewLine & "Connection error! - SSH protocol failure."
                Return False

            End If
            sql = "SELECT epos_version, updater_version, reg_version, epos_beta_version, epos_beta_rev, download_status FROM dalvoria_updates"
            da_updates = New OdbcDataAdapter(sql, Me.con)
            ' Clearing first keeps only the freshly read row at index 0 on repeated checks;
            ' otherwise Fill can append to the rows already in the table.
            If ds.Tables.Contains("updates") Then ds.Tables("updates").Rows.Clear()
            da_updates.Fill(ds, "updates")

            ' Only the message text depends on the reseller; the query is the same for all of
            ' them.
            Select Case My.Resources.ResellerID
                Case 1377
                    txt_op.Text &= ControlChars.NewLine & "Connected to www.reseller-a.example updates server"
                Case 2786
                    txt_op.Text &= ControlChars.NewLine & "Connected to www.reseller-b.example updates server"
                Case 6714
                    txt_op.Text &= ControlChars.NewLine & "Connected to www.reseller-c.example updates server"
                Case Else
                    txt_op.Text &= ControlChars.NewLine & "Connected to www.updates-vendor.example updates server"
            End Select
            ' Arms the timeout timer, whose tick closes the tunnel once no update run is busy.
            Me.timer_timeout.Enabled = True
            Return True

        Catch ex As Exception
            txt_op.Text &= ControlChars.NewLine & "Connection error! - Please try later" + ControlChars.NewLine + ControlChars.NewLine + ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Refreshes the current and latest versions and decides which update buttons are enabled. The
    ''' final button is enabled only when the main program or the updater is older than the server
    ''' copy and download_status is 1. The beta button starts enabled but is turned off as soon as
    ''' either is out of date, so beta is offered only to an up-to-date install.
    ''' </summary>
    Private Sub btn_check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_check.Click
        beta = False
        txt_op.Text = ""
        txt_result.Visible = False
        'connect to server and check for current versions.
        txt_op.Text &= ControlChars.NewLine & "Connecting with update server. Please wait..."
        ' Lets the form repaint the 'Connecting' line before the blocking connect call.
        Application.DoEvents()
        If Not connect() Then
            txt_op.Text &= ControlChars.NewLine & "Connection with updates server failed. Operation aborted."
            txt_result.ForeColor = Color.Red
            txt_result.Text = "Failed!"
            txt_result.Visible = True
            Exit Sub
        Else
            txt_latest_epos.BackColor = Color.White
            txt_latest_epos.ForeColor = Color.Black
            btn_update_final.Enabled = False
            btn_update_beta.Enabled = True
            ' The installed version comes from the registry key held by start_form, which
            ' epos_update rewrites after a successful install.
            txt_current_epos.Text = start_form.key.GetValue("epos_version")
            txt_current_updater.Text = start_form.version
            ' These reads assume the query returned at least one row; row 0 is the only row the
            ' updater ever uses.
            txt_latest_epos.Text = ds.Tables("updates").Rows(0)("epos_version")
            txt_latest_updater.Text = ds.Tables("updates").Rows(0)("updater_version")
            txt_main_beta.Text = ds.Tables("updates").Rows(0)("epos_beta_version")
            txt_beta_rev.Text = ds.Tables("updates").Rows(0)("epos_beta_rev")

            'compare versions
            If VersionLess(txt_current_epos.Text, txt_latest_epos.Text) Then
                txt_latest_epos.BackColor = Color.LightGreen
                ' Any download_status other than 1 leaves the final button disabled, even when the
                ' server version is newer.
                If ds.Tables("updates").Rows(0)("download_status") = 1 Then btn_update_final.Enabled = True
                btn_update_beta.Enabled = False
            End If

            If VersionLess(txt_current_updater.Text, txt_latest_updater.Text) Then
                txt_latest_updater.BackColor = Color.LightGreen
                If ds.Tables("updates").Rows(0)("download_status") = 1 Then btn_update_final.Enabled = True
                btn_update_beta.Enabled = False
            End If
        End If

    End Sub


    ''' <summary>
    ''' Copies the backups in the Old folder over the live files, overwriting them. Each of the
    ''' three files is restored only if its backup exists. epos_update calls this when writing,
    ''' verifying or registering the new main binary fails.
    ''' </summary>
    Private Sub restore_epos()

        If File.Exists(start_form.prog_path & "\Old\DalvoRia.exe") Then
            File.Copy(start_form.prog_path & "\Old\DalvoRia.exe", start_form.prog_path & "\DalvoRia.exe", True)
        End If

        If File.Exists(start_form.prog_path & "\Old\settings.mdb") Then
            File.Copy(start_form.prog_path & "\Old\settings.mdb", start_form.prog_path & "\settings.mdb", True)
        End If

        If File.Exists(start_form.prog_path & "\Old\epos-db.mdb") Then
            File.Copy(start_form.prog_path & "\Old\epos-db.mdb", start_form.prog_path & "\epos-db.mdb", True)
        End If

    End Sub

    Private Sub db_updates()
        Dim db_cmd As OleDbCommand

        'db_update
        Dim aconnection As New OleDbConnection

        'db is updated with each version iteration


        'a) settings database
        aconnection.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & start_form.db_path & "\Database\settings.mdb"
        sql = "SELECT * FROM settings"
        Dim da_settings As New OleDbDataAdapter(sql, aconnection)
        da_settings.Fill(ds, "settings")

        'b) epos-db database
        aconnection.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & start_form.db_path & "\Database\epos-db.mdb"
        sql = "SELECT * FROM transactions"
        Dim da_epos_db As New OleDbDataAdapter(sql, aconnection)
        da_epos_db.Fill(ds, "transactions")
        If Not ds.Tables("transactions").Columns.Contains("transaction_items") Then
            sql = "ALTER TABLE transactions ADD COLUMN transaction_items MEMO"
            aconnection.Open()
            db_cmd = New OleDbCommand(sql, aconnection)
            db_cmd.ExecuteNonQuery()
            aconnection.Close()
        End If

    End Sub

    Private Sub success()
        ' Progress code 2 sets the result label; see UpdateWorker_ProgressChanged.
        UpdateWorker.ReportProgress(2, "Success!")
    End Sub

    Private Sub fail()
        UpdateWorker.ReportProgress(2, "Failed!")
        ' Besides showing the result, this flag makes DoWork skip its remaining stages.
        stop_now = True
    End Sub

    ''' <summary>
    ''' Downloads the updater binary into Updates\Updater.exe, downloads it again and compares the
    ''' file byte by byte. It then starts file_update.exe and ends this process with End. Each
    ''' failing step reports the reason and calls fail(); this stage makes no local backup, so there
    ''' is nothing to restore.
    ''' </summary>
    Private Sub updater_update()
        'download latest update service
        UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Operation: Update update service binary...")
        Application.DoEvents() 'required more immediate visual feedback

        'download update
        Try
            ' After Rows.Clear, the new row has only updater_bin filled; its version columns stay
            ' empty until connect() runs again.
            sql = "SELECT updater_bin FROM dalvoria_updates"
            da_updates = New OdbcDataAdapter(sql, Me.con)
            If ds.Tables.Contains("updates") Then ds.Tables("updates").Rows.Clear()
            da_updates.Fill(ds, "updates")
        Catch ex As Exception
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Update server error! - Please try later")
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & ex.Message)
            fail()
            Exit Sub
        End Try

        'write local
        Try
            ' FileMode.Create truncates any earlier Updater.exe, so a shorter binary leaves no old
            ' bytes behind.
            binwriter = New BinaryWriter(File.Open(start_form.prog_path & "\Updates\Updater.exe", FileMode.Create))
            ' The column value is a byte array and is written as raw bytes; the verify step below
            ' compares the file against the same column.
            binwriter.Write(ds.Tables("updates").Rows(0)("updater_bin"))
            binwriter.Close()
        Catch ex As Exception
            If binwriter IsNot Nothing Then binwriter.Close()
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Failed installing new files! - Please try later")
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & ex.Message)
            MsgBox(ex.Message)
            fail()
            Exit Sub
        End Try

        'verify result
        Try
            ' A second download is compared against the written file, rather than the copy already
            ' held in memory.
            sql = "SELECT updater_bin FROM dalvoria_updates"
            da_updates = New OdbcDataAdapter(sql, Me.con)
            If ds.Tables.Contains("updates") Then ds.Tables("updates").Rows.Clear()
            da_updates.Fill(ds, "updates")

            Dim result As Boolean = True
            Dim server_bin_data As Byte() = ds.Tables("updates").Rows(0)("updater_bin")
            Dim update_stream As FileStream = New FileStream(start_form.prog_path & "\Updates\Updater.exe", FileMode.Open)
            ' Lengths are checked first, so the byte loop never reads past the end of the file.
            If update_stream.Length = server_bin_data.Length Then
                ' The loop runs to the end even after a mismatch; result records only whether any
                ' byte differed.
                For i = 0 To server_bin_data.Length - 1
                    If update_stream.ReadByte <> server_bin_data(i) Then _
                    result = False
                Next
            Else
                result = False
            End If
            update_stream.Close()
            If Not result Then
                UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Verify fail!  Please try later")
                Me.fail()
                Exit Sub
            End If
        Catch ex As Exception
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Verify fail!  Please try later")
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & ex.Message)
            Me.fail()
            Exit Sub
        End Try

        ' One progress step; CalculateProgressBar counts exactly one for this stage.
        UpdateWorker.ReportProgress(0)
        MsgBox("The update service must now close so that it can update itself." + ControlChars.Cr + ControlChars.Cr + "When you press OK this will automatically take place.", MsgBoxStyle.Information)
        ' file_update.exe, which UpdateServiceBinaries writes, is started just before End. End
        ' terminates the process at once, so DoWork never reaches the main program stage in this
        ' run.
        Process.Start(start_form.prog_path & "\file_update.exe")
        End
    End Sub

    ''' <summary>
    ''' Installs the main program in five steps: download the chosen binary column, move the current
    ''' exe into Old, write the new exe, re-download and compare it byte by byte, then record the
    ''' new version in the registry. It reports one progress step after each, five in all. Every
    ''' failure after the backup calls restore_epos before fail().
    ''' </summary>
    Private Sub epos_update()
        UpdateWorker.ReportProgress(1, ControlChars.NewLine & "DalvoRia update started at " & Now)
        UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Operation: File backup...")
        UpdateWorker.ReportProgress(0)

        Dim colname As String
        ' beta selects both the column read here and, later, which version value is written to the
        ' registry.
        If beta = True Then
            colname = "epos_beta_bin"
            sql = "SELECT epos_beta_bin FROM dalvoria_updates"
        Else
            colname = "dalvoria_bin"
            sql = "SELECT dalvoria_bin FROM dalvoria_updates"
        End If
        'download update
        Try
            da_updates = New OdbcDataAdapter(sql, Me.con)
            If ds.Tables.Contains("updates") Then ds.Tables("updates").Rows.Clear()
            da_updates.Fill(ds, "updates")
        Catch ex As Exception
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Update server error! - Please try later")
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & ex.Message)
            fail()
            Exit Sub
        End Try
        UpdateWorker.ReportProgress(0)

        'backup current files
        Try
            ' Old backups are removed first because File.Move throws when the destination already
            ' exists.
            If File.Exists(start_form.prog_path & "\Old\DalvoRia.exe") Then File.Delete(start_form.prog_path & "\Old\DalvoRia.exe")
            If File.Exists(start_form.prog_path & "\Old\settings.mdb") Then File.Delete(start_form.prog_path & "\Old\settings.mdb")
            If File.Exists(start_form.prog_path & "\Old\epos-db.mdb") Then File.Delete(start_form.prog_path & "\Old\epos-db.mdb")
            ' If this move fails, nothing has been overwritten yet, so the failure path only calls
            ' fail().
            File.Move(start_form.prog_path & "\DalvoRia.exe", start_form.prog_path & "\Old\DalvoRia.exe")
        Catch ex As Exception
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Failed to backup current system files! - Please try later")
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & ex.Message)
            fail()
            Exit Sub
        End Try
        UpdateWorker.ReportProgress(0)

        'write local main binary
        UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Operation: Main binary update...")
        Try
            ' The exe path is empty after the move, so Create makes a new file there.
            binwriter = New BinaryWriter(File.Open(start_form.prog_path & "\DalvoRia.exe", FileMode.Create))
            binwriter.Write(ds.Tables("updates").Rows(0)(colname))
            binwriter.Close()
        Catch ex As Exception
            If binwriter IsNot Nothing Then binwriter.Close()
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Failed installing new files! - Please try later")
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & ex.Message)
            restore_epos()
            fail()
            Exit Sub
        End Try

        'verify result
        Try
            ' SELECT * refills the version columns as well, which the registry step below reads
            ' from the same row 0. The binary is compared against this fresh copy.
            sql = "SELECT * FROM dalvoria_updates"
            da_updates = New OdbcDataAdapter(sql, Me.con)
            If ds.Tables.Contains("updates") Then ds.Tables("updates").Rows.Clear()
            da_updates.Fill(ds, "updates")

            Dim result As Boolean = True
            Dim server_bin_data As Byte() = ds.Tables("updates").Rows(0)(colname)
            Dim program_stream As FileStream = New FileStream(start_form.prog_path & "\DalvoRia.exe", FileMode.Open)
            ' As in updater_update, equal lengths are required before the byte loop, and any
            ' differing byte clears result.
            If program_stream.Length = server_bin_data.Length Then
                For i = 0 To server_bin_data.Length - 1
                    If program_stream.ReadByte <> server_bin_data(i) Then result = False
                Next
            Else
                result = False
            End If
            program_stream.Close()
            If Not result Then
                UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Verify fail!  Please try later")
                Me.restore_epos()
                Me.fail()
                Exit Sub
            End If
        Catch ex As Exception
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Verify fail!  Please try later")
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & ex.Message)
            Me.restore_epos()
            Me.fail()
            Exit Sub
        End Try
        UpdateWorker.ReportProgress(0)

        'update registry
        Try
            'add(replace) regkey
            If beta = True Then
                ' CStr stores the version as a string, which btn_check_Click and VersionLess later
                ' read back.
                start_form.key.SetValue("epos_version", CStr(ds.Tables("updates").Rows(0)("epos_beta_version")))
            Else
                start_form.key.SetValue("epos_version", CStr(ds.Tables("updates").Rows(0)("epos_version")))
            End If
        Catch ex As Exception
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Update registry failed!")
            UpdateWorker.ReportProgress(1, ControlChars.NewLine & ex.Message)
            Me.restore_epos()
            Me.fail()
            Exit Sub
        End Try
        UpdateWorker.ReportProgress(0)
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' CloseTunnel ignores errors, including a session that was never created.
        CloseTunnel()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then sets beta before sizing the progress bar so CalculateProgressBar
    ''' counts the main program stage. It disables all three buttons and starts the worker. The
    ''' buttons come back through ProgressChanged on success, or through the connection timer after
    ''' a disconnect.
    ''' </summary>
    Private Sub btn_download_beta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_update_beta.Click

        If MsgBox("WARNING! This is a BETA version of DalvoRia." & ControlChars.CrLf & ControlChars.CrLf & "You should only upgrade to this version if you are an experienced user and have a good backup of your current system databases." & ControlChars.CrLf & ControlChars.CrLf & "Do you wish to continue with the update?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Updates Service") = MsgBoxResult.Yes Then
            beta = True
            Me.Progress_bar.Maximum = CalculateProgressBar()
            Me.Progress_bar.Value = 0
            Me.btn_check.Enabled = False
            Me.btn_update_final.Enabled = False
            Me.btn_update_beta.Enabled = False
            UpdateWorker.RunWorkerAsync()
        End If

    End Sub

    Private Sub CheckPatchRequirements()
        Dim db_version As String = start_form.key.GetValue("epos_version")
        Dim aconnection As New OleDbConnection
        aconnection.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & start_form.db_path & "\Database\epos-db.mdb"
        sql = "SELECT * FROM version_info"
        Dim da_ver_info As New OleDbDataAdapter(sql, aconnection)
        da_ver_info.Fill(ds, "version_info")
        If Not VersionLess(db_version, "1.2.0.6") Then
            ' Only row 0 is consulted. ToString turns a null field into text without the marker,
            ' so a missing value also counts as unpatched.
            If Not ds.Tables("version_info").Rows(0)("installed_patches").ToString.Contains("x2x") Then
                'SYSTEM PATCH x2x CHECK
                MsgBox("This updated version of DalvoRia requires a system patch to operate correctly.  Press 'ok' to continue...", MsgBoxStyle.Information)
                ' A False result has already shown its error, and it leaves stop_now unchanged.
                If InstallPatch(2) Then
                    MsgBox("Following the applied system patch the online update utility must now close.  You can then restart the utility if required.", MsgBoxStyle.Information)
                    End
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the numbered patch and returns True on success. Only patch 2 is defined; any other
    ''' id falls through Case Else and the function returns its default, False. Patch 2 copies the
    ''' databases from db_path into prog_path\Database and relaxes file and registry permissions
    ''' with the ACL tool. It seeds the HKLM key, carries the registration key over from HKCU, then
    ''' records x2x in version_info.
    ''' </summary>
    Private Function InstallPatch(ByVal patch_id As Integer) As Boolean
        Select Case patch_id
            'PATCH FIX#2 -   support same patch for MSWin7\MsWinVista users and restore MSWinXP environment compatibility
            '                version 1.2.0.6
            Case 2
                Try
                    'MOVE DB,DB BLANK and mdb files and grant access
                    'Set-up new directories
                    If Not Directory.Exists(start_form.prog_path & "\Database") Then
                        Directory.CreateDirectory(start_form.prog_path & "\Database")
                    End If

                    'Move old mdb config files to new locations, if and only if the mdb files can be found in the old location and have not been 
                    'already moved to the updated location.

                    'Database files
                    'Move EPOS-DB.mdb to new location
                    If File.Exists(start_form.db_path & "\Database\epos-db.mdb") And Not File.Exists(start_form.prog_path & "\Database\epos-db.mdb") Then
                        ' Copy with overwrite False, behind the existence test, so an existing
                        ' database in the new location is never replaced and the source stays in
                        ' place.
                        File.Copy(start_form.db_path & "\Database\epos-db.mdb", start_form.prog_path & "\Database\epos-db.mdb", False)
                    End If

                    'move SETTINGS.MDB file to new location if found and not already present
                    If File.Exists(start_form.db_path & "\Database\settings.mdb") And Not File.Exists(start_form.prog_path & "\Database\settings.mdb") Then
                        File.Copy(start_form.db_path & "\Database\settings.mdb", start_form.prog_path & "\Database\settings.mdb", False)
                    End If

                    'move DB_BLANK.mdb to new location if found and not already present
                    If Directory.Exists(start_form.db_path & "\Database\DB_BLANK") And Not Directory.Exists(start_form.prog_path & "\Database\DB_BLANK") Then
                        ' Unlike the mdb files, DB_BLANK is moved, so it no longer exists under
                        ' db_path afterwards.
                        Directory.Move(start_form.db_path & "\Database\DB_BLANK", start_form.prog_path & "\Database\DB_BLANK")
                    End If

                    'Transaction Logs:
                    'try to remove transaction logs from users personal file directories (As they may not have access to these files in locked-down environments.)

                    Try
                        Dim strPath As String
                        strPath = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString() & "\CaldeRa Apps"
                        ' Recursive delete removes the folder with all its contents. It has its
                        ' own empty Catch, so a failure here does not abort the patch.
                        If Directory.Exists(strPath) Then Directory.Delete(strPath, True)
                    Catch ex As Exception
                    End Try

                    'Finally, update user access to scanexport directory
                    Dim parameters As String = " -on " & Chr(34) & start_form.prog_path & Chr(34) & " -ot file -actn ace -ace " & Chr(34) & "n:Everyone;p:change" & Chr(34)
                    ' Process.Start returns without waiting, so the ACL tool may still be running
                    ' while the registry steps below execute. UpdateServiceBinaries writes this
                    ' tool into the system folder, so it can be started by file name alone.
                    Process.Start("SetACL.exe", parameters)

                    'MODIFY REGISTRY SETTING
                    'Move legacy registry key (HKCU) entries to the new system supported area (HKLM) makes repeated activations impossible for new users, nevertheless patched utility will support those users with existing settings made under the previous version.

                    'clean the older key line (adjust permissions first) then remove the older registry key.
                    If IsNothing(Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications")) Then 'HKEY_LOCAL_MACHINE\SOFTWARE\CaldeRa Applications (test for main node)

                        'Create key root for tree under hkey_local_machine if it does not exist.
                        Registry.LocalMachine.CreateSubKey("SOFTWARE\CaldeRa Applications")

                        'Create main sub-key under the new root
                        Registry.LocalMachine.CreateSubKey("SOFTWARE\CaldeRa Applications\DalvoRia")

                        'Prepare key for epos_version data. This will not carry over existing activation values from previous versions but will let the software locate existing databases in the new 1.2.0.6 format (or greater).
                        Dim new_key As Microsoft.Win32.RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications\DalvoRia", True)
                        ' path gets a trailing backslash. epos_version and key start blank, and
                        ' key is overwritten below if a legacy HKCU entry exists.
                        new_key.SetValue("path", start_form.prog_path & "\")
                        new_key.SetValue("epos_version", "")
                        new_key.SetValue("key", "")
                    End If

                    'Change access permissions to allow HKEY_LOCAL_MACHINE\SOFTWARE\CaldeRa Applications key and subkeys modification.
                    Parameters = " -on " & Chr(34) & "HKLM\Software\CaldeRa Applications" & Chr(34) & " -ot reg -actn ace -ace " & Chr(34) & "n:Everyone;p:change" & Chr(34)
                    Process.Start("SetACL.exe", Parameters)

                    ' Only the legacy parent key is tested here; the subkey is opened and checked
                    ' separately below.
                    If Not IsNothing(Registry.CurrentUser.OpenSubKey("SOFTWARE\CaldeRa")) Then 'HKEY_CURRENT_USER\SOFTWARE\CaldeRa\DalvoRia (test for any previous settings)


                        'copy the registration key information from the old CU sub-keys to the new LM keys (That were created earlier)
                        Dim new_key As Microsoft.Win32.RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications\DalvoRia", True)
                        Dim old_key As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\CaldeRa\DalvoRia")
                        ' Only the key value is carried over. If the old subkey is missing, the
                        ' new key value stays blank.
                        If old_key IsNot Nothing Then new_key.SetValue("key", old_key.GetValue("key"))

                        'Remove the legacy key and sub-key information from the Current User hive and leave the newly seeded sub-key in the LM area to allow this version to search for settings after program execution.
                        Registry.CurrentUser.DeleteSubKey("Software\CaldeRa\DalvoRia", False)
                        Registry.CurrentUser.DeleteSubKey("Software\CaldeRa", False)

                    End If

                Catch ex As Exception
                    'unexpected error
                    MsgBox("PATCH ERROR!" & ControlChars.NewLine & ControlChars.NewLine & ex.Message, MsgBoxStyle.Exclamation) 'Exit if patching fails at this point.
                    ' Returning here skips writing the version_info marker, so the patch is
                    ' offered again on the next run.
                    Return False
                End Try

                'Set flag within database common table to record where a "patch" has been installed to denote userbase development for support purposes and prevent invalid access attempt at activation 6/7/8 digit application.
                Dim aconnection As New OleDbConnection
                ' This reads the database in prog_path\Database, the copy made above, whereas
                ' CheckPatchRequirements read the copy under db_path.
                aconnection.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & start_form.prog_path & "\Database\epos-db.mdb"
                sql = "SELECT * FROM version_info"
                Dim da_ver_info As New OleDbDataAdapter(sql, aconnection)
                ' Clears the rows CheckPatchRequirements loaded, so Rows(0) comes from this
                ' database.
                If ds.Tables.Contains("version_info") Then ds.Tables("version_info").Clear()
                da_ver_info.Fill(ds, "version_info")

                ' The command builder supplies the UPDATE command that da_ver_info.Update needs.
                ' It can derive one only if the table has a primary key or a unique column.
                Dim cb As OleDbCommandBuilder = New OleDbCommandBuilder(da_ver_info)

                ' The Contains test keeps the marker from being appended twice; a value without
                ' it, such as 'x1x', becomes 'x1xx2x'.
                If Not ds.Tables("version_info").Rows(0)("installed_patches").ToString.Contains("x2x") Then
                    ds.Tables("version_info").Rows(0)("installed_patches") &= "x2x"
                    da_ver_info.Update(ds, "version_info")
                End If

                MsgBox("PATCH#2 Applied successfully!", MsgBoxStyle.Information)
                Return True

            Case Else
                'unknown patch id


        End Select


    End Function

    ''' <summary>
    ''' Reads row 0 of the aux bins table and writes eight helper files from its columns, each with
    ''' FileMode.Create so existing files are replaced. Seven go into prog_path and the ACL tool
    ''' into the Windows system folder. One Try covers all the writes, so a failure stops at that
    ''' file, leaves the earlier files already replaced, and calls fail().
    ''' </summary>
    Private Sub UpdateServiceBinaries()
        UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Operation: Updating service binaries...")
        Try
            Me.sql = "SELECT * FROM dalvoria_aux_bins"
            Me.da_updates = New OdbcDataAdapter(Me.sql, Me.con)
            If ds.Tables.Contains("bins") Then ds.Tables("bins").Rows.Clear()
            Me.da_updates.Fill(ds, "bins")

            'File_update
            Me.binwriter = New BinaryWriter(File.Open(start_form.prog_path & "\file_update.exe", FileMode.Create))
            Me.binwriter.Write(ds.Tables("bins").Rows(0)("file_update_bin"))
            Me.binwriter.Close()

            'Start_netshare
            Me.binwriter = New BinaryWriter(File.Open(start_form.prog_path & "\StartNetShare.exe", FileMode.Create))
            Me.binwriter.Write(ds.Tables("bins").Rows(0)("start_net_share_bin"))
            Me.binwriter.Close()

            'Stop_netshare
            Me.binwriter = New BinaryWriter(File.Open(start_form.prog_path & "\StopNetShare.exe", FileMode.Create))
            Me.binwriter.Write(ds.Tables("bins").Rows(0)("stop_net_share_bin"))
            Me.binwriter.Close()

            'ZipLib
            Me.binwriter = New BinaryWriter(File.Open(start_form.prog_path & "\ICSharpCode.SharpZipLib.dll", FileMode.Create))
            Me.binwriter.Write(ds.Tables("bins").Rows(0)("zip_dll_bin"))
            Me.binwriter.Close()

            'SetACL
            Me.binwriter = New BinaryWriter(File.Open(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\SetACL.exe", FileMode.Create))
            Me.binwriter.Write(ds.Tables("bins").Rows(0)("setacl_bin"))
            Me.binwriter.Close()

            'ADODB
            Me.binwriter = New BinaryWriter(File.Open(start_form.prog_path & "\Interop.ADODB.dll", FileMode.Create))
            Me.binwriter.Write(ds.Tables("bins").Rows(0)("adodb_dll"))
            Me.binwriter.Close()

            'JRO
            Me.binwriter = New BinaryWriter(File.Open(start_form.prog_path & "\Interop.JRO.dll", FileMode.Create))
            Me.binwriter.Write(ds.Tables("bins").Rows(0)("jro_dll"))
            Me.binwriter.Close()

            'IWSH
            Me.binwriter = New BinaryWriter(File.Open(start_form.prog_path & "\Interop.IWshRuntimeLibrary.dll", FileMode.Create))
            Me.binwriter.Write(ds.Tables("bins").Rows(0)("iwsh_runtime_dll"))
            Me.binwriter.Close()

        Catch ex As Exception
            If Me.binwriter IsNot Nothing Then Me.binwriter.Close()
            UpdateWorker.ReportProgress(1, " Failed!" + ControlChars.NewLine + ControlChars.NewLine + ex.Message)
            fail()
            Exit Sub
        End Try

        ' One progress step, the sixth of the main program stage counted by CalculateProgressBar.
        UpdateWorker.ReportProgress(1, " Completed!")
        UpdateWorker.ReportProgress(0)
    End Sub


    Private Sub txt_op_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_op.TextChanged
        ' Moves the caret to the end so the box shows the latest line, and sets the indent applied
        ' to text added from there.
        Me.txt_op.SelectionStart = Me.txt_op.TextLength
        Me.txt_op.SelectionIndent = 10
    End Sub

    ''' <summary>
    ''' Runs the stages in order on the worker thread. The updater stage runs when the server's
    ''' updater_version is newer than start_form.version. Then, when the main program is older or
    ''' beta is set, epos_update, UpdateServiceBinaries and CheckPatchRequirements run. The stages
    ''' read the version row that connect() left in ds, so a check must come first.
    ''' </summary>
    Private Sub UpdateWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles UpdateWorker.DoWork
        ' Reset so that a failure from an earlier run does not cancel this one.
        Me.stop_now = False
        ' -- updater --
        'if latest version of updater > current updater version then update
        If VersionLess(start_form.version, CStr(ds.Tables("updates").Rows(0)("updater_version"))) Then updater_update()

        'If the stop_now flag is set skip additional operations in this routine otherwise continue with the rest of the routine
        If Me.stop_now = True Then Exit Sub

        ' -- epos --
        If VersionLess(Me.txt_current_epos.Text, CStr(ds.Tables("updates").Rows(0)("epos_version"))) Or beta = True Then
            ' Uses the installed version shown by btn_check_Click. Beta forces this stage even
            ' when the versions are equal.
            epos_update()
            If Me.stop_now = True Then Exit Sub
            ' Helper binaries and the patch check run only after the new main binary was written,
            ' verified and registered.
            UpdateServiceBinaries()
            CheckPatchRequirements()
        End If

        'Conclude operation with success if stop_now flag has not been set.
        If Me.stop_now = True Then Exit Sub
        UpdateWorker.ReportProgress(1, ControlChars.NewLine & "Update completed successfully!")
        success()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each ReportProgress call: 0 advances the bar one step, 1 appends
    ''' the UserState text, and 2 shows the result. Only Success! re-enables the check button. After
    ''' Failed! the buttons stay disabled here, until the connection timer re-enables Check once the
    ''' session is down.
    ''' </summary>
    Private Sub UpdateWorker_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles UpdateWorker.ProgressChanged
        Select Case e.ProgressPercentage
            Case 0
                Me.Progress_bar.PerformStep()
            Case 1
                Me.txt_op.AppendText(e.UserState)
            Case 2
                Me.txt_result.Text = e.UserState
                Me.txt_result.Visible = True
                If e.UserState = "Failed!" Then Me.txt_result.ForeColor = Color.Red
                If e.UserState = "Success!" Then
                    Me.txt_result.ForeColor = Color.LightGreen
                    Me.btn_update_final.Enabled = False
                    Me.btn_update_beta.Enabled = False
                    Me.btn_check.Enabled = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Counts the PerformStep calls the coming run will make, so the bar ends full, and must mirror
    ''' the conditions in DoWork. An older updater alone gives 1, the one step before End. An older
    ''' main program, or beta, gives 6: five steps from epos_update plus one from
    ''' UpdateServiceBinaries.
    ''' </summary>
    Private Function CalculateProgressBar() As Integer
        Dim pb_val As Integer = 0

        If VersionLess(start_form.version, CStr(ds.Tables("updates").Rows(0)("updater_version"))) Then
            pb_val += 1
        End If

        If VersionLess(Me.txt_current_epos.Text, CStr(ds.Tables("updates").Rows(0)("epos_version"))) Or beta = True Then
            pb_val += 1 + 5 'task dep.
        End If

        Return pb_val
    End Function

    Private Function VersionLess(ByVal a As String, ByVal b As String) As Boolean
        ' Concatenating with a string turns a Nothing argument into text, so Split never receives
        ' Nothing.
        Dim pa() As String = ("" & a).Split("."c)
        Dim pb() As String = ("" & b).Split("."c)
        For n As Integer = 0 To Math.Max(pa.Length, pb.Length) - 1
            Dim va As Integer = 0
            Dim vb As Integer = 0
            If n < pa.Length Then Integer.TryParse(pa(n), va)
            If n < pb.Length Then Integer.TryParse(pb(n), vb)
            If va <> vb Then Return va < vb
        Next
        ' Equal versions, including '1.2' against '1.2.0', return False.
        Return False
    End Function

    ''' <summary>
    ''' Opens a fresh SSH session to SSHServerURL on port 5577. It forwards local port 18001 to port
    ''' 3306 on the server side, and 18001 is the port every ODBC connection string in Form1_Load
    ''' uses. It returns False, after writing the error to txt_op, if the old session cannot be
    ''' dropped or any step throws.
    ''' </summary>
    Private Function ConnectTunnel() As Boolean
        Try
            If Not IsNothing(SSHSession) Then 'Check to see if session has been allocated
                If SSHSession.isConnected() Then SSHSession.disconnect() 'Disconnect if connected
                If SSHSession.isConnected() Then Return False 'If still connected fail return and skip to finally segment
            End If

            'setup SSH tunnel
            Dim jschSSHChannel As New Tamir.SharpSsh.jsch.JSch
            SSHSession = jschSSHChannel.getSession(SSHUsername, SSHServerURL, 5577)
            SSHSession.setHost(SSHServerURL)
            SSHSession.setPassword(SSHPassword)
            ' The timeout is in milliseconds, so connect gives up after 3 seconds.
            SSHSession.setTimeout(3000)
            Dim config As New Hashtable
            config.Add("StrictHostKeyChecking", "no")
            SSHSession.setConfig(config)
            SSHSession.connect()
            ' Forwarding is set only after connect because it needs a live session; 'localhost' is
            ' resolved on the server side.
            SSHSession.setPortForwardingL(18001, "localhost", 3306)

        Catch ex As Exception
            txt_op.Text &= ControlChars.NewLine & ControlChars.NewLine & ex.Message & ControlChars.NewLine
            Return False

        Finally
        End Try

        'Connection established
        Return True


    End Function

    Private Sub CloseTunnel()

        ' The empty Catch also covers SSHSession being Nothing before any check has run.
        Try
            SSHSession.disconnect()
            'catch possible duplicate disconnect error - only ever likely to close channel once.
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Polls the session on each tick. While connected it enables both download groups. Otherwise
    ''' it disables them, re-enables Check and blanks every version field, so no stale version is
    ''' left on screen. The disconnect message is added only when LastConnectionState shows the
    ''' previous tick was connected.
    ''' </summary>
    Private Sub timer_connection_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_connection.Tick

        If Not IsNothing(SSHSession) Then
            'SSH session is running - check connection
            If SSHSession.isConnected Then
                'SSH session is connected
                Me.lab_connection.Text = "Connected"
                Me.lab_connection.ForeColor = Color.LightGreen
                LastConnectionState = 1
                Me.group_final.Enabled = True
                Me.group_beta.Enabled = True
            Else
                'connection is down
                If LastConnectionState = 1 Then txt_op.Text &= ControlChars.NewLine & ControlChars.NewLine & "Secure connection with updates server has disconnected." & ControlChars.NewLine & "Press 'Check for updates' button to reconnect..."
                Me.lab_connection.Text = "Disconnected"
                Me.lab_connection.ForeColor = Color.Red
                LastConnectionState = 0
                Me.btn_check.Enabled = True

                'Disable download options - SSH session not connected
                Me.group_final.Enabled = False
                Me.group_beta.Enabled = False
                txt_current_epos.Text = ""
                txt_current_updater.Text = ""
                txt_latest_epos.Text = ""
                txt_latest_updater.Text = ""
                txt_main_beta.Text = ""
                txt_beta_rev.Text = ""
            End If
        Else
            'SSH connection has not been started or has been cancelled.
            If LastConnectionState = 1 Then txt_op.Text &= ControlChars.NewLine & ControlChars.NewLine & "Secure connection with updates server has disconnected." & ControlChars.NewLine & "Press 'Check for updates' button to reconnect..."
            Me.lab_connection.Text = "Disconnected"
            Me.lab_connection.ForeColor = Color.Red
            LastConnectionState = 0
            Me.btn_check.Enabled = True

            'Disable download options - SSH session not connected
            Me.group_final.Enabled = False
            Me.group_beta.Enabled = False
            txt_current_epos.Text = ""
            txt_current_updater.Text = ""
            txt_latest_epos.Text = ""
            txt_latest_updater.Text = ""
            txt_main_beta.Text = ""
            txt_beta_rev.Text = ""
        End If
    End Sub

    Private Sub timer_timeout_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_timeout.Tick
        ' The update stages still query through the tunnel, so closing waits until the worker is
        ' idle. The timer then disables itself, so it closes the tunnel once per successful check.
        If UpdateWorker.IsBusy Then Exit Sub
        Me.timer_timeout.Enabled = False
        CloseTunnel()
    End Sub

    Private Sub btn_update_final_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_update_final.Click
        ' Same start-up as the beta button, but it leaves beta False as btn_check_Click set it.
        ' DoWork therefore installs the final build only when the server version is newer.
        If MsgBox("This process will update your current DalvoRia installation to the latest available version." & ControlChars.CrLf & ControlChars.CrLf & "Are you sure you wish to continue with this update?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Updates Service") = MsgBoxResult.Yes Then
            Me.Progress_bar.Maximum = CalculateProgressBar()
            Me.Progress_bar.Value = 0
            Me.btn_check.Enabled = False
            Me.btn_update_final.Enabled = False
            Me.btn_update_beta.Enabled = False
            UpdateWorker.RunWorkerAsync()
        End If
    End Sub
End Class
