' Starts up the point-of-sale terminal form and handles its basic checkout controls. The Load
' handler reads the install path from the registry and trims the system log. It makes sure the
' local Access databases exist, reads the terminal mode, station number and server address from
' the settings table, then loads data, starts communications and the optional pole display,
' EEOnline and EFT modules. Every step shares form-level state such as ds, con, path and checkout,
' so order matters: the settings table must be filled before any row-0 lookup. The other handlers
' void checkout rows, open the quantity keypad, keep focus on the input box and label the twelve
' user-defined buttons from the chosen set.
Imports System
Imports System.IO
Imports System.Management
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Graphics
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Threading
Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System.Globalization
Imports System.Reflection

Partial Public Class terminal_screen
    Inherits System.Windows.Forms.Form

    Private Sub terminal_screen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Keeps the form above other windows while starting up; it is set back to False once the
        ' window is maximized near the end of this handler.
        Me.TopMost = True
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf ExHandler
        AddHandler Application.ThreadException, AddressOf ThreadHandler
        ' Turns off the cross-thread check, so code on other threads, such as EEOnlineWorker, can
        ' touch controls without raising an exception.
        Control.CheckForIllegalCrossThreadCalls = False

        ' Works on a clone of the current culture and changes only its decimal separator, so
        ' numbers use "." whatever the regional setting while currency and dates keep the local
        ' format.
        Dim cultureInfo As CultureInfo = CType(Application.CurrentCulture.Clone, CultureInfo)
        cultureInfo.NumberFormat.NumberDecimalSeparator = "."
        Application.CurrentCulture = cultureInfo

        SplashScreen1.lab_action.Text = "Starting up..."
        ' Blocks the loading thread for 500 ms after the splash text is set.
        System.Threading.Thread.Sleep(500)

        'Gets system path from registry
        Try
            Dim regkey As Microsoft.Win32.RegistryKey
            regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications\DalvoRia", False)
            ' Drops the stored path's last character, so "C:\DalvoRia\" becomes "C:\DalvoRia"
            ' before later code appends "\Logs" and similar. If the key or value is missing, the
            ' exception goes to the Catch and the program ends.
            prog_path = regkey.GetValue("path").ToString().Remove(regkey.GetValue("path").ToString.Length - 1, 1)

            'Writes the version information to the registry - For the uninstall
            If String.IsNullOrEmpty(Convert.ToString(regkey.GetValue("epos_version"))) Then
                ' The key was opened read-only, so it is closed and reopened writable before
                ' SetValue; a failed write also lands in the Catch.
                regkey.Close()
                regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications\DalvoRia", True)
                regkey.SetValue("epos_version", version)
            End If
            regkey.Close()
        Catch ex As Exception
            ' Any registry failure is fatal: End follows the message and no later startup step
            ' runs.
            MsgBox("An error occurred accessing your system registry. Please report this error to our support team." + vbNewLine + vbNewLine + "DalvoRia must now close.", MsgBoxStyle.Exclamation)
            End
        End Try

        ' Every file path built later in this handler starts from path.
        path = prog_path

        'Begin logging
        Try

            If Directory.Exists(path & "\Logs") = False Then
                Directory.CreateDirectory(path & "\Logs")
            End If

            ' Keeps only the last 102400 characters, counted as characters and not bytes. A
            ' 150000-character log is rewritten with its newest 102400 characters and the oldest
            ' 47600 are dropped.
            If File.Exists(path & "\Logs\syslog.txt") Then
                'If the log is over 100kb in size, it's made smaller
                Dim log_data As String
                log_data = File.ReadAllText(path & "\Logs\syslog.txt")
                Dim chars_to_strip As Integer
                chars_to_strip = 102400
                If log_data.Length > chars_to_strip Then
                    File.WriteAllText(path & "\Logs\syslog.txt", log_data.Substring(log_data.Length - chars_to_strip))
                End If
            End If

        Catch ex As Exception
            ' Sets LoggingEnable to False after a log directory or log trim failure; startup
            ' continues.
            LoggingEnable = False
            MsgBox("An error occurred during initialisation of the system log directory (" & path & "\Logs).  System logs will not be written." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
        End Try

        WriteSysLog("-----------STARTUP------------")
        WriteSysLog("<TS> Path Var: " & path)
        WriteSysLog("<TS> Reseller ID: " & My.Resources.ResellerID)

        'Check local DB file exists, if not copy in the blank one
        If File.Exists(path & "\Database\settings.mdb") = False Then
            ' Copies the blank template only when the live file is missing, so existing data is
            ' never overwritten. A missing template makes FileCopy throw here, outside any Try.
            FileCopy(path & "\Database\DB_BLANK\settings.mdb", path & "\Database\settings.mdb")
        End If

        If File.Exists(path & "\Database\epos-db.mdb") = False Then
            FileCopy(path & "\Database\DB_BLANK\epos-db.mdb", path & "\Database\epos-db.mdb")
        End If

        'Checks database schema is up to scratch
        db_sync.validate_db()

        ' con is the shared connection used by the settings adapter below and by the login update
        ' further down.
        con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & path & "\Database\settings.mdb"

        'OPENING THE SETTINGS DATABASE TO GET START MODE AND STATION ID
        Try
            sql = "SELECT * FROM settings"
            da_settings = New OleDbDataAdapter(sql, con)

            'CHECKS IF DATASET ALREADY CONTAINS TABLE...IF SO THEN DON'T WRITE A SECOND TIME
            If ds.Tables.Contains("settings") Then
                ' Clearing the rows stops Fill from adding a duplicate settings row when ds
                ' already holds the table.
                ds.Tables("settings").Rows.Clear()
            End If

            da_settings.Fill(ds, "settings")

            ' Only the first settings row is read. An empty table, or a DBNull in one of these
            ' columns, throws, and the Catch closes the terminal.
            start_mode = CInt(ds.Tables("settings").Rows(0).Item("terminal_mode"))
            start_id = CInt(ds.Tables("settings").Rows(0).Item("station_number"))
            start_ip = CStr(ds.Tables("settings").Rows(0).Item("server_ip"))
        Catch ex As Exception
            MsgBox("The local settings database for this terminal cannot be found.  The terminal must close!", MsgBoxStyle.Exclamation)
            End
        End Try

        Call check_key()

        SplashScreen1.lab_action.Text = "Loading system data..."
        ' Runs only after the settings values above have been read.
        Call load_data()
        Call start_comms()

        'Loading extended config
        If File.Exists(path & "\ExtendedConfig.xml") Then
            Try
                ' A malformed file is reported and leaves ExtendedConfig as Nothing, the same as
                ' when the file is absent, so later code must allow for Nothing.
                ExtendedConfig.Load(path & "\ExtendedConfig.xml")
            Catch ex As Exception
                MsgBox("Error opening extended configuration file!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                ExtendedConfig = Nothing
            End Try
        Else
            ExtendedConfig = Nothing
        End If

        'RUN AFTER LOADING SETTINGS
        'Start the timer for POLE DISPLAY and run 'INITIALISE'
        If ds.Tables("settings").Rows(0).Item("display_enable") Then
            ' The display is written once in "Startup" mode before its timer is enabled.
            display_mode = "Startup"
            Call write_display()
            timer_display.Enabled = True
        End If

        'Start EEOnline Module
        If web_sync_enable = True Then
            SplashScreen1.lab_action.Text = "Initialising EEOnline module..."
            System.Threading.Thread.Sleep(1000)

            If EEOnlineModule.Initialise = True Then
                ' Modes 2 and 0 may show the level-update dialog, but only mode 2 starts the
                ' background worker below and turns on sharing further down.
                If ds.Tables("settings").Rows(0).Item("terminal_mode") = 2 Or ds.Tables("settings").Rows(0).Item("terminal_mode") = 0 Then
                    If EEOnlineModule.LevelUpdateEnabled = True Then
                        eeo_startup.ShowDialog()
                    End If
                End If
                If ds.Tables("settings").Rows(0).Item("terminal_mode") = 2 Then
                    ' RunWorkerAsync throws if the worker is already busy.
                    EEOnlineWorker.RunWorkerAsync()
                End If
            Else
                MsgBox("EEOnline module failed to initialise during startup! Please check connection settings." & vbNewLine & vbNewLine & EEOnlineModule.ErrorText, MsgBoxStyle.Exclamation)
            End If
        Else
            ' Without the module its panel is hidden and ListView1 spans three rows, taking the
            ' freed space.
            panel_eeo.Visible = False
            TableLayoutPanel1.SetRowSpan(ListView1, 3)
        End If

        If eft_enable = True Then
            SplashScreen1.lab_action.Text = "Initialising EFT system..."

            ' The EFT object is local to this block and is used only for the startup check.
            Dim EFTSystem As New EFTSystem

            If EFTSystem.Initialise = True Then
                ' Initialise can succeed while the device still reports "ERROR", so both cases
                ' show the same message.
                If EFTSystem.CheckStatus = "ERROR" Then
                    MsgBox(EFTSystem.ErrorText, MsgBoxStyle.Exclamation, "Chip & PIN System Communication Error")
                End If
            Else
                MsgBox(EFTSystem.ErrorText, MsgBoxStyle.Exclamation, "Chip & PIN System Communication Error")
            End If
        End If

        cb_ud_set.DataSource = ds.Tables("ud_settings")
        cb_ud_set.DisplayMember = "ud_set_name"
        cb_ud_set.ValueMember = "ud_set_id"
        ' ud_set is stored 1-based and SelectedIndex is 0-based: ud_set 3 selects index 2. A
        ' stored 0 gives -1, which build_display treats as no set. A value past the row count
        ' throws.
        cb_ud_set.SelectedIndex = ds.Tables("settings").Rows(0).Item("ud_set") - 1

        ''sets the UD1-12 button names on the terminal screen
        build_display()

        ''HOUSE RULES
        Call house_keeping()

        ListView1.Items.Clear()

        ''SEE IF IT'S A ONE USER
        If ds.Tables("settings").Rows(0).Item("login_disable") = False Then
            ' Any user with user_level 1 or more counts as an admin and keeps login enabled.
            found = False
            For Each row As DataRow In ds.Tables("users").Rows
                If row("user_level") >= 1 Then
                    found = True
                End If
            Next
            If found = False Then
                con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & path & "\Database\settings.mdb"
                ' Writes to the row whose settings_id is 1, while the rest of this handler reads
                ' row 0 of the table.
                sql = "UPDATE settings SET login_disable = True WHERE settings_id = 1"
                con.Open()
                cmd = New OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
                ' load_data runs again after the update and before the later login_disable checks
                ' read ds.
                load_data()
                MsgBox("No admin users found for this terminal. User login has been disabled.", MsgBoxStyle.Exclamation)
            End If
        End If

        'GET THE CHECKOUT DATATABLE GOING
        checkout.Columns.Add("id").DataType = Type.GetType("System.Int32")
        ' Columns added without a DataType are strings; only id, quantity, retail and the two
        ' flags are typed.
        checkout.Columns.Add("code")
        checkout.Columns.Add("description")
        ' quantity and retail are Decimal, so numeric comparisons such as retail >= 0 in
        ' btn_clear_Click work on numbers.
        checkout.Columns.Add("quantity").DataType = Type.GetType("System.Decimal")
        checkout.Columns.Add("cost")
        checkout.Columns.Add("retail").DataType = Type.GetType("System.Decimal")
        checkout.Columns.Add("vat_rate")
        checkout.Columns.Add("line_total")
        checkout.Columns.Add("discount_text")
        checkout.Columns.Add("line_discount")
        checkout.Columns.Add("measure")
        checkout.Columns.Add("promo_group")
        checkout.Columns.Add("discount_value")
        checkout.Columns.Add("sale_mode")
        checkout.Columns.Add("max_units_per_sale")
        checkout.Columns.Add("lowest_priced").DataType = Type.GetType("System.Boolean")
        checkout.Columns.Add("note_enable").DataType = Type.GetType("System.Boolean")
        checkout.Columns.Add("line_note")

        checkout.TableName = "checkout"

        trans_total = 0
        next_quantity = -1
        lab_mode.Text = "Sale"

        'define the notes box and add the controls to the form
        NotesBox.BackColor = Color.Black
        NotesBox.ForeColor = Color.LightGreen
        NotesBox.Width = 300
        ' Wires the notes box's Enter, Leave and KeyPress events to their handlers.
        AddHandler NotesBox.Enter, AddressOf NotesBoxEnterHandler
        AddHandler NotesBox.Leave, AddressOf NotesBoxLeaveHandler
        AddHandler NotesBox.KeyPress, AddressOf NotesBoxKeyPressHandler

        'define the label for the notes box
        NotesBoxLabel.BackColor = Color.Black
        NotesBoxLabel.ForeColor = Color.LightGreen
        NotesBoxLabel.Text = "Add Notes:"
        NotesBoxLabel.TextAlign = ContentAlignment.MiddleLeft
        NotesBoxLabel.AutoSize = False
        NotesBoxLabel.Width = 80

        'RUNS AFTER SUCCESSFUL CHECK_KEY
        If key_result / 51 = key_instant And checks1 = True And checks2 = True And checks3 = True And checks4 = True Then
            'ie if login disabled is true
            If ds.Tables("settings").Rows(0).Item("login_disable") = True Then
                'need to disable login button and enable everything else
                btn_login.Enabled = False
                ' Reached only when the key checks passed and login is disabled. Sale, admin and
                ' UD controls are enabled here so the terminal works without a login; otherwise
                ' the controls keep their designer state.
                btn_complete.Enabled = True
                btn_last_print.Enabled = True
                btn_nextquan.Enabled = True
                btn_manual.Enabled = True
                btn_ud1.Enabled = True
                btn_ud2.Enabled = True
                btn_ud3.Enabled = True
                btn_ud4.Enabled = True
                btn_ud5.Enabled = True
                btn_ud6.Enabled = True
                btn_ud7.Enabled = True
                btn_ud8.Enabled = True
                btn_ud9.Enabled = True
                btn_ud10.Enabled = True
                btn_ud11.Enabled = True
                btn_ud12.Enabled = True
                btn_reports.Enabled = True
                btn_clear.Enabled = True
                txt_input.Enabled = True
                btn_admin.Enabled = True
                btn_accounts.Enabled = True
                btn_discount.Enabled = True
                btn_sale_mode.Enabled = True
                btn_custom.Enabled = True
                btn_z.Enabled = True

                ' Login is disabled, so no user name is shown.
                lab_user.Text = ""
            End If
            'otherwise we default to logged out, so nothing will happen
        End If

        If ds.Tables("settings").Rows(0).Item("terminal_mode") = 2 Then
            ' Only mode 2 shares; every other mode explicitly stops sharing.
            Call sharing.share()
        Else
            Call sharing.stop_share()
        End If
        Me.WindowState = FormWindowState.Maximized
        Me.TopMost = False
        ' Runs after maximizing, so the first column fills the remaining width. For a list 800
        ' wide with columns of 100, 80 and 90, it gets 800 - 270 - 30 = 500, leaving a 30-pixel
        ' margin.
        ListView1.Columns(0).Width = ListView1.Width - ListView1.Columns(1).Width - ListView1.Columns(2).Width - ListView1.Columns(3).Width - 30

        ' "{0:c}" formats zero as currency in the culture adjusted above.
        txt_total.Text = String.Format("{0:c}", 0)
        txt_total_small.Text = String.Format("{0:c}", 0)

        If ds.Tables("settings").Rows(0).Item("login_disable") = False And ds.Tables("settings").Rows(0).Item("auto_login_screen") = True Then
            ' The auto-login timer runs only when login is enabled and auto_login_screen is set.
            timer_auto_login.Enabled = True
        End If

        If File.Exists(path & "\Working\POTemplate.html") = False Then
            ' AppendAllText creates the missing file with the resource text; it throws if the
            ' Working folder does not exist.
            File.AppendAllText(path & "\Working\POTemplate.html", My.Resources.POTemplate)
        End If

        'And we're done!
        WriteSysLog("<TS> System startup completed.")
    End Sub

    ''' <summary>
    ''' Focus returns True once focus is set. Until then each tick retries and clears the input; on
    ''' success the timer stops. The interval is reset to 2000 ms on every tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Not txt_input.Focus() Then
            txt_input.Focus()
            txt_input.Clear()
        Else
            Timer1.Enabled = False
        End If
        Timer1.Interval = 2000
    End Sub

    Private Sub btn_clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_clear.Click
        If ListView1.SelectedItems.Count > 0 Then

            ' Asks for confirmation only when prompt_single_void is on and the line's retail is
            ' not negative. A negative line such as -1.50 is removed without asking.
            If ds.Tables("settings").Rows(0).Item("prompt_single_void") = True And SelectedCheckoutRow("retail") >= 0 Then
                If MsgBox("Void this item?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    SelectedCheckoutRow.Delete()
                    SelectedCheckoutRow = Nothing
                End If
            Else
                SelectedCheckoutRow.Delete()
                SelectedCheckoutRow = Nothing
            End If

            ' The list is refreshed and the entry fields cleared even when the user answers No.
            populate_list()
            txt_code.Clear()
            txt_price.Clear()
            txt_description.Clear()
            txt_quantity.Clear()

        Else
            ' With nothing selected, the whole checkout is voided after confirmation.
            ' AgeCheckItems is cleared only on this path, not when a single line is voided.
            answer = MsgBox("Void all checkout items?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If answer = vbYes Then
                'lets clear the checkout!
                SelectedCheckoutRow = Nothing
                checkout.Rows.Clear()
                populate_list()
                txt_code.Clear()
                txt_price.Clear()
                txt_description.Clear()
                txt_quantity.Clear()
                AgeCheckItems.Clear()
            End If
        End If
    End Sub

    Private Sub btn_nextquan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_nextquan.Click
        ' Stops the refocus timer before the modal keypad opens; keypad_mode is set first and
        ' focus returns to the input box afterwards.
        Timer1.Enabled = False
        keypad_mode = "quantity"
        keypad.ShowDialog()
        txt_input.Focus()
    End Sub

    Public Sub build_display()
        ' With no set selected (-1), the button labels are left unchanged.
        If cb_ud_set.SelectedIndex > -1 Then
            ' Indexes ud_settings by SelectedIndex, which relies on the combo being bound to that
            ' table so its item order matches the rows.
            btn_ud1.Text = ds.Tables("ud_settings").Rows(cb_ud_set.SelectedIndex).Item("name_1")
            btn_ud2.Text = ds.Tables("ud_settings").Rows(cb_ud_set.SelectedIndex).Item("name_2")
            btn_ud3.Text = ds.Tables("ud_settings").Rows(cb_ud_set.SelectedIndex).Item("name_3")
            btn_ud4.Text = ds.Tables("ud_settings").Rows(cb_ud_set.SelectedIndex).Item("name_4")
            btn_ud5.Text = ds.Tables("ud_settings").Rows(cb_ud_set.SelectedIndex).Item("name_5")
            btn_ud6.Text = ds.Tables("ud_settings").Rows(cb_ud_set.SelectedIndex).Item("name_6")
            btn_ud7.Text = ds.Tables("ud_settings").Rows(cb_ud_set.SelectedIndex).Item("name_7")
            btn_ud8.Text = ds.Tables("ud_settings").Rows(cb_ud_set.SelectedIndex).Item("name_8")
            btn_ud9.Text = ds.Tables("ud_settings").Rows(cb_ud_set.SelectedIndex).Item("name_9")
            btn_ud10.Text = ds.Tables("ud_settings").Rows(cb_ud_set.SelectedIndex).Item("name_10")
            btn_ud11.Text = ds.Tables("ud_settings").Rows(cb_ud_set.SelectedIndex).Item("name_11")
            btn_ud12.Text = ds.Tables("ud_settings").Rows(cb_ud_set.SelectedIndex).Item("name_12")

            'If all the custom build buttons are hidden, hide the custom build button
            If ds.Tables("settings").Rows(0).Item("custom_field_name_1") = "-1" And ds.Tables("settings").Rows(0).Item("custom_field_name_2") = "-1" And ds.Tables("settings").Rows(0).Item("custom_field_name_3") = "-1" Then
                ' Hidden only when all three custom field names are "-1".
                btn_custom.Hide()
                ' Mono's table layout keeps a hidden control in its cell, so it moves aside first.
                TableLayoutPanel7.SetColumn(btn_custom, 1)
                ' The complete button takes column 0 and spans both columns, filling the space of
                ' the hidden custom button.
                TableLayoutPanel7.SetColumn(btn_complete, 0)
                TableLayoutPanel7.SetColumnSpan(btn_complete, 2)
            Else
                btn_custom.Show()
                ' Restores the two-button layout: custom in column 0 and complete in column 1,
                ' each one column wide.
                TableLayoutPanel7.SetColumn(btn_complete, 1)
                TableLayoutPanel7.SetColumnSpan(btn_complete, 1)
                TableLayoutPanel7.SetColumn(btn_custom, 0)
            End If
        End If
    End Sub

End Class
