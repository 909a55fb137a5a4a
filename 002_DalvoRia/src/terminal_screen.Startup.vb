Imports System.Data.OleDb

Partial Public Class terminal_screen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the stored licence key. No key scheme ships with this program, so no key verifies here:
    ''' checks1 to checks4 and the licensed flags stay unset and the till stays locked. A stored key
    ''' is first offered to the automatic renewal, then the registration popup shows the key in use.
    ''' </summary>
    Private Sub check_key()
        ' read_key returns "" both when no value is stored and when the registry cannot be read,
        ' so an empty key covers both cases.
        Dim key As String = read_key()
        If key = "" Then
            WriteSysLog("<TS> Licence check: no key installed.")
        Else
            WriteSysLog("<TS> Licence check: installed key not valid.")
            ' A True result from the renewal means a new key was written, so the key is read again
            ' and the popup shows the renewed key instead of the one that failed.
            If AutoLicenceUpdate(key) = True Then key = read_key()
        End If
        ' The registration popup opens whether or not a key was found. ShowDialog blocks until it
        ' closes, and Dispose is called afterwards because a form shown modally is not disposed
        ' when it closes.
        Dim popup As New registration_popup
        popup.CurrentKey = key
        popup.ShowDialog()
        popup.Dispose()
    End Sub

    Private Function read_key() As String
        Try
            ' The key is opened read-only under HKEY_LOCAL_MACHINE. If the subkey is missing,
            ' OpenSubKey returns Nothing, so GetValue throws and the Catch returns "". A missing
            ' "key" value gives Nothing, which Convert.ToString turns into "".
            Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications\DalvoRia", False)
            read_key = Convert.ToString(regkey.GetValue("key"))
            regkey.Close()
        Catch ex As Exception
            WriteSysLog("<TS> Licence key could not be read - " & ex.Message)
            read_key = ""
        End Try
    End Function

    ''' <summary>
    ''' Loads settings and eft_settings from settings.mdb, then the till's tables from the EPOS
    ''' database (the server's in client mode). con is left on the EPOS database.
    ''' </summary>
    Public Sub load_data()
        ' The chosen key set is remembered before the tables are refilled and is put back at the
        ' end if the index is still in range, so a reload after the admin screen keeps the same
        ' key set selected.
        Dim ud_index As Integer = cb_ud_set.SelectedIndex

        con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & path & "\Database\settings.mdb"
        ' settings.mdb must be read first because its terminal_mode and server_ip decide where the
        ' other tables come from. The settings adapter is kept in a field, while eft_settings is
        ' filled through a throwaway adapter.
        da_settings = New OleDbDataAdapter("SELECT * FROM settings", con)
        fill_table(da_settings, "settings")
        fill_table(New OleDbDataAdapter("SELECT * FROM eft_settings", con), "eft_settings")

        ' Only the first settings row counts. A terminal_mode of 1 builds the source as
        ' //server_ip/Database/epos-db.mdb, and any other value uses the file under path\Database.
        If ds.Tables("settings").Rows(0).Item("terminal_mode") = 1 Then
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & ds.Tables("settings").Rows(0).Item("server_ip") & "/Database/epos-db.mdb"
        Else
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & path & "\Database\epos-db.mdb"
        End If
        ' Each adapter is kept in a field so later code can write changes back through it;
        ' save_user_sale, for one, builds its update commands on da_users.
        da_stock = New OleDbDataAdapter("SELECT * FROM stock", con)
        fill_table(da_stock, "stock")
        da_users = New OleDbDataAdapter("SELECT * FROM users", con)
        fill_table(da_users, "users")
        da_ud_settings = New OleDbDataAdapter("SELECT * FROM ud_settings", con)
        fill_table(da_ud_settings, "ud_settings")
        da_hq_settings = New OleDbDataAdapter("SELECT * FROM hq_settings", con)
        fill_table(da_hq_settings, "hq_settings")
        da_smtp_settings = New OleDbDataAdapter("SELECT * FROM smtp_settings", con)
        fill_table(da_smtp_settings, "smtp_settings")
        da_web_sync = New OleDbDataAdapter("SELECT * FROM sync_settings", con)
        fill_table(da_web_sync, "sync_settings")

        ' AndAlso stops at an unset licensed flag, so the settings columns are only read when the
        ' feature is licensed. A null eft_enable counts as off.
        web_sync_enable = web_sync_licenced AndAlso ds.Tables("sync_settings").Rows(0).Item("sync_enable") = True
        eft_enable = eft_licenced AndAlso Not IsDBNull(ds.Tables("eft_settings").Rows(0).Item("eft_enable")) AndAlso ds.Tables("eft_settings").Rows(0).Item("eft_enable") = True
        ' ud_items keeps only the stock rows assigned to a key (item_udkey other than '-1'), in
        ' item_ud_index order. btn_ud_Click walks this array in that order.
        ud_items = ds.Tables("stock").Select("item_udkey <> '-1'", "item_ud_index ASC")

        If ud_index > -1 And ud_index < cb_ud_set.Items.Count Then cb_ud_set.SelectedIndex = ud_index
    End Sub

    Private Sub fill_table(ByVal adapter As OleDbDataAdapter, ByVal table As String)
        ' Fill adds rows to a table that already exists in the DataSet, so clearing first keeps a
        ' reload from doubling the rows. On the first load the table does not exist yet, and Fill
        ' creates it.
        If ds.Tables.Contains(table) Then ds.Tables(table).Rows.Clear()
        adapter.Fill(ds, table)
    End Sub

    ''' <summary>
    ''' Starts the printer codes, serial ports, OPOS devices, drawer state and head office sync. A
    ''' device fault is reported and the start goes on.
    ''' </summary>
    Private Sub start_comms()
        ' Each device below sits in its own Try, so one failed port or device does not keep the
        ' others from starting.
        Dim settings As DataRow = ds.Tables("settings").Rows(0)
        Try
            get_printer_codes()
        Catch ex As Exception
            WriteSysLog("<TS> Printer codes not loaded - " & ex.Message)
        End Try

        Try
            ' A settings table without a printer_port_name column keeps the port's existing name.
            If settings("rs232_enable") = True And settings("opos_printer_enable") = False Then
                SplashScreen1.lab_action.Text = "Starting receipt printer..."
                If settings.Table.Columns.Contains("printer_port_name") Then printer_port.PortName = settings("printer_port_name")
                printer_port.Open()
            End If
        Catch ex As Exception
            WriteSysLog("<TS> Printer port failed - " & ex.Message)
            MsgBox("The receipt printer port " & printer_port.PortName & " could not be opened!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Try
            ' The serial display follows the same rule as the printer: it opens only when the OPOS
            ' display is off.
            If settings("display_enable") = True And settings("opos_display_enable") = False Then
                SplashScreen1.lab_action.Text = "Starting customer display..."
                If settings.Table.Columns.Contains("display_port_name") Then display_port.PortName = settings("display_port_name")
                display_port.Open()
            End If
        Catch ex As Exception
            WriteSysLog("<TS> Display port failed - " & ex.Message)
            MsgBox("The customer display port " & display_port.PortName & " could not be opened!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Try
            ' A single start_opos call is made when any of the three OPOS options is on.
            If settings("opos_printer_enable") = True Or settings("opos_display_enable") = True Or settings("opos_drawer_enable") = True Then
                OPOS.start_opos()
            End If
        Catch ex As Exception
            WriteSysLog("<TS> OPOS start failed - " & ex.Message)
            MsgBox("An error occured during the startup of your OPOS devices!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        ' The drawer counts as present when there is a serial drawer on an RS232 printer or an
        ' OPOS drawer. It then starts as Closed, and every other combination shows Disabled.
        If (settings("cash_drawer_enable") = True And settings("rs232_enable") = True) Or settings("opos_drawer_enable") = True Then
            DrawerStatus = "Closed"
        Else
            DrawerStatus = "Disabled"
        End If
        lab_drawer_status.Text = DrawerStatus
        ' The serial drawer monitor needs the printer port to have opened above, so a failed open
        ' leaves the monitor off.
        timer_printer_monitor.Enabled = settings("cash_drawer_monitor") = True And settings("cash_drawer_enable") = True And printer_port.IsOpen

        Try
            ' Rows(0) throws when hq_settings is empty. The Catch logs the error, and the sync
            ' timer keeps its previous Enabled state.
            HQSyncTimer.Enabled = ds.Tables("hq_settings").Rows(0).Item("connection_enable") = True
        Catch ex As Exception
            WriteSysLog("<TS> HQ settings not read - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' House rules at every start: the session begins live, not in training mode.
    ''' </summary>
    Private Sub house_keeping()
        training_mode = False
        WriteSysLog("<TS> Terminal mode " & start_mode & ", station " & start_id & ", drawer " & DrawerStatus)
    End Sub

End Class
