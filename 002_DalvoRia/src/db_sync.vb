Imports System.Data.OleDb
Imports System.Threading
Module db_sync
    'This module defines what version of the database is required by this version of the software and runs the appropriate update queries to bring databases up to the correct version
    'It also checks to see what type of terminal is being run




    ' DECLARRARIONS -------------------------------------------------------------------------
    'DATA_GRID DECLARATIONS
    Private sql As String 'string to hold sql queries
    Private cmd As OleDbCommand
    ''' <summary>
    ''' One DataSet holds every table loaded here, keyed by table name. Fill appends to an existing
    ''' table of the same name, so each reload clears the old rows first; otherwise code reading
    ''' Rows(0) would see the stale copy.
    ''' </summary>
    Private ds As New DataSet
    Private exception_message As String
    'DataAdapters and Datasets
    Private da_settings As OleDbDataAdapter 'data bridge declarations
    Private da_eft_settings As OleDbDataAdapter 'data bridge declarations
    Private da_transactions As OleDbDataAdapter
    Private da_version As OleDbDataAdapter
    Private da_stock As OleDbDataAdapter
    Private da_users As OleDbDataAdapter
    Private da_suppliers As OleDbDataAdapter
    Private da_accounts As OleDbDataAdapter
    Private da_customers As OleDbDataAdapter
    Private da_sync_settings As OleDbDataAdapter
    Private da_z_image As OleDbDataAdapter
    Private da_smtp_settings As OleDbDataAdapter

    'Connection declaration
    Private con As New OleDb.OleDbConnection
    ''' <summary>
    ''' Lasts for the process; only a restart shows the warning again.
    ''' </summary>
    Private informed As Boolean = False
    ''' <summary>
    ''' Set only in CheckRemoteEPOS, when terminal_mode is 1.
    ''' </summary>
    Private is_client As Boolean = False
    ''' <summary>
    ''' Must match the db_version strings exactly, compared as text. Raising it makes every
    ''' independent terminal run both updates at its next start. Every client then refuses its
    ''' server until the server has been upgraded.
    ''' </summary>
    Private update_version As String = "1.3.0.3" 'Declare the current release version of the software database
    ''' <summary>
    ''' My.Settings.BETA_REV records the last beta revision applied and is compared with this value
    ''' in validate_db and CheckLocalEPOS. With 0 here, any stored BETA_REV above 0 triggers one
    ''' more update run.
    ''' </summary>
    Private beta_revision As Integer = 0 'Use this to declare minor database revisions for beta testing (important to prevent these revisions from keep triggering an update once released)


    ''' <summary>
    ''' Startup validation. The settings database is loaded first because CheckLocalEPOS and
    ''' CheckRemoteEPOS read terminal_mode and server_ip from its row. The local database comes
    ''' next, then the server, then the clock check. Refusals end the process with End, so reaching
    ''' the next step means the earlier check passed.
    ''' </summary>
    Public Sub validate_db()

        'With the combined local EPOS database it makes sense to validate everything in one place so both the settings database and the local epos database get validated here.


        SplashScreen1.lab_action.Text = "Validating databases..." 'Update the splash screen

        'Before anything else check that the user defined beta level revision number is indeed a number
        If IsNumeric(My.Settings.BETA_REV) = False Then
            ' BETA_REV is compared numerically below and in CheckLocalEPOS, so a non-numeric value
            ' is reset before any comparison. 0 means no beta revision has been applied.
            terminal_screen.WriteSysLog("<DB> BETA_REV not numeric - Reset to zero.")
            My.Settings.BETA_REV = 0
            My.Settings.Save()

        End If

        'SETTINGS DATABASE VALIDATION -------------------------------------------------------------------------------------------

        '1) Check presence of settings database version field
        con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " + terminal_screen.path + "\Database\settings.mdb"
        sql = "SELECT * FROM settings" ' Select all
        da_settings = New OleDbDataAdapter(sql, con)
        da_settings.Fill(ds, "settings")

        ' A settings file older than the version column gets it here with the value '0'. That
        ' never equals update_version, so the full settings update runs below.
        If ds.Tables("settings").Columns.Contains("db_version") = False Then
            sql = "ALTER TABLE settings ADD COLUMN db_version TEXT(50)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET db_version = '0' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()

            sql = "SELECT * FROM settings" 'select full DB
            da_settings = New OleDbDataAdapter(sql, con)
            ' The table still holds the row read before db_version existed. Without clearing, Fill
            ' would append a second row, and Rows(0) would stay the old copy whose db_version is
            ' empty.
            If ds.Tables.Contains("settings") Then
                ds.Tables("settings").Rows.Clear()
            End If
            da_settings.Fill(ds, "settings")

        End If

        '2) Check for update to required version for this software release
        If ds.Tables("settings").Rows(0)("db_version") <> update_version Then
            terminal_screen.WriteSysLog("<DB> Settings DB update initiated.")
            inform()
            update_settings_db()

        Else 'Not needed once the db version is updated but included here for completeness

            '2b) Some software releases don 't not change the critical version number required by the software but do teke place during a BETA release cycle until the 
            'software is finalized under the critical version number.  
            'Users have no choice but to update within the BETA cycle if they want to continue using the software so there is no need to inform them of the change
            If beta_revision > 0 Then
                ' Beta builds keep the release version string, so beta_revision is the only thing
                ' that reruns the settings update within a beta cycle. BETA_REV is not raised
                ' here. CheckLocalEPOS stores it after its own update, so this settings step must
                ' run before it or would see the raised value.
                If beta_revision > My.Settings.BETA_REV Then
                    terminal_screen.WriteSysLog("<DB> BETA revision DB update initiated (Current: " & My.Settings.BETA_REV & " Required: " & beta_revision & ")")
                    inform()
                    update_settings_db()
                End If
            Else
                ' Release builds have beta_revision 0. A stored BETA_REV above 0 means the last
                ' run was a beta, so the update runs once more. In independent mode CheckLocalEPOS
                ' then writes 0 back.
                If My.Settings.BETA_REV > 0 Then
                    terminal_screen.WriteSysLog("<DB> Post BETA revision settings DB update initiated (Current: " & My.Settings.BETA_REV & " Required: " & beta_revision & ")")
                    inform()
                    update_settings_db()
                End If

            End If
        End If


        'LOCAL EPOS DATABASE VALIDATION -------------------------------------------------------------------------------------------

        CheckLocalEPOS()

        'REMOTE EPOS DATABASE BASE VALIDATION -------------------------------------------------------------------------------------------

        CheckRemoteEPOS()

        'Dates remain a source of concern as if a date is set too far in the past then sales will be allocated to a false Z id.
        'The most recent transaction record can be found
        sql = "SELECT TOP 1 * FROM transactions WHERE transaction_id = (SELECT Max(transaction_id) FROM transactions)" 'select the most recent transaction record
        ' This runs on the last database con was pointed at. For an independent terminal that is
        ' the local EPOS database. For a client terminal it is the server database, because
        ' CheckRemoteEPOS switches con only in client mode.
        da_transactions = New OleDbDataAdapter(sql, con)
        ' transactions may already exist with the full table layout and rows from update_epos_db.
        ' Clearing columns as well as rows lets this fill rebuild the table from the one-row
        ' result alone.
        If ds.Tables.Contains("transactions") Then 'remove any old data from the transactions table
            ds.Tables("transactions").Columns.Clear()
        End If
        If ds.Tables.Contains("transactions") Then 'remove any old data from the transactions table
            ds.Tables("transactions").Rows.Clear()
        End If
        da_transactions.Fill(ds, "transactions")
        'If the transaction time of the most recent existing transaction is more recent than the  system time an exception is thrown.
        If ds.Tables("transactions").Rows.Count = 1 Then
            ' An empty transactions table gives no row and skips the clock check.
            Dim tds_trans As DataRow 'declare a row object to hold the last transaction record
            tds_trans = ds.Tables("transactions").Rows(0)
            ' DateDiff is negative only when the latest transaction_time is later than Now by its
            ' day count. Sales recorded under a clock behind that time would go to the wrong Z id,
            ' so the program stops instead.
            If DateDiff(DateInterval.Day, tds_trans("transaction_time"), Now()) < 0 Then
                ' End stops the process at once; no further startup code runs.
                MsgBox("Transaction records have been found that are newer than your current system time. Please check that your system clock is set correctly and restart the program. If this fault continues please contact technical support.", MsgBoxStyle.Exclamation)
                End
            End If
        End If

        ' Rows(0) of version_info is the local row on an independent terminal and the server row
        ' on a client, whichever was loaded last.
        terminal_screen.WriteSysLog("<DB> Post Update - Settings DB: " & ds.Tables("settings").Rows(0)("db_version") & " EPOS DB: " & ds.Tables("version_info").Rows(0)("db_version") & " BETA REV: " & My.Settings.BETA_REV)

    End Sub

    ''' <summary>
    ''' Shows the backup warning at most once per run. Answering No ends the program. When inform
    ''' returns, the user has agreed to the database being changed.
    ''' </summary>
    Private Sub inform()
        'Due to the potential destructive nature of database changes the user will always be informed whenever a legitimate update is about to be applied.  
        'This is only done once to avoid excessively repeated messages

        If informed = True Then
            Exit Sub
        End If
        If MsgBox("DalvoRia has detected that your local database is of an older version and needs to be updated. It is highly recommended that you make a backup of your current database before performing this operation as failure to do so may result in loss of data. " &
            " You can use the online update tool to perform the backup." & vbCrLf & vbCrLf & "Do you wish to continue with this update?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            informed = True 'user has agreed to update, warning won 't appear again.
        Else
            End 'end program immediately
        End If
    End Sub

    ''' <summary>
    ''' Brings settings.mdb to the layout of update_version. Each step tests the column snapshot
    ''' loaded in validate_db, so it runs only where its column is missing, or present for type
    ''' changes. A rerun skips columns already added. Defaults are written only to the row with
    ''' settings_id=1.
    ''' </summary>
    Private Sub update_settings_db()

        'Potential update scripts for the Settings DB are run in here

        'Check to see if an update is in fact required (cash_drawer_monitor field defined by database versions 1.2.4 and above)
        If ds.Tables("settings").Columns.Contains("cash_drawer_monitor") = False Then
            sql = "ALTER TABLE settings ADD COLUMN cash_drawer_monitor YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'autocut_command removed in version 1.2.1
        If ds.Tables("settings").Columns.Contains("autocut_command") Then
            ' Drops run only while the old column still exists, so a file created without it is
            ' not touched.
            sql = "ALTER TABLE settings DROP COLUMN autocut_command"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'drawer_command removed in version 1.2.1
        If ds.Tables("settings").Columns.Contains("drawer_command") Then
            sql = "ALTER TABLE settings DROP COLUMN drawer_command"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'long_discounts_enable added in version 1.2.1
        If ds.Tables("settings").Columns.Contains("long_discounts_enable") = False Then
            sql = "ALTER TABLE settings ADD COLUMN long_discounts_enable YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'printer_model added in version 1.2.1
        If ds.Tables("settings").Columns.Contains("printer_model") = False Then
            sql = "ALTER TABLE settings ADD COLUMN printer_model TEXT(50)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            ' Existing installs get a fixed default printer model string instead of an empty
            ' field.
            sql = "UPDATE settings SET printer_model = 'Epson TM-T88III' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'stock managemnt period (When removed) default_payment not used to store payment data - always defaults to CASH
        If ds.Tables("settings").Columns.Contains("default_payment") = False Then
            sql = "ALTER TABLE settings ADD COLUMN default_payment SMALLINT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET default_payment = 0 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'invoice_start added 1.2.3 (Moved to EPOS-DB settings 1.3.0.3)
        If ds.Tables("settings").Columns.Contains("invoice_start") = False Then
            sql = "ALTER TABLE settings ADD COLUMN invoice_start INT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET invoice_start = 100 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'logo_path added 1.2.3 (Moved to EPOS DB in version 1.2.8.3)
        If ds.Tables("settings").Columns.Contains("logo_path") = False Then
            sql = "ALTER TABLE settings ADD COLUMN logo_path TEXT(100)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET logo_path = 'C:\' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'business_email added 1.2.3
        If ds.Tables("settings").Columns.Contains("business_email") = False Then
            sql = "ALTER TABLE settings ADD COLUMN business_email TEXT(100)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET business_email = 'me@mycompany.com' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'surcharge_cash added 1.2.3 
        If ds.Tables("settings").Columns.Contains("surcharge_cash") = False Then
            sql = "ALTER TABLE settings ADD COLUMN surcharge_cash SINGLE"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET surcharge_cash = 0 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'surcharge_cards added 1.2.3
        If ds.Tables("settings").Columns.Contains("surcharge_cards") = False Then
            sql = "ALTER TABLE settings ADD COLUMN surcharge_cards SINGLE"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET surcharge_cards = 0 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'surcharge_cheques added 1.2.3
        If ds.Tables("settings").Columns.Contains("surcharge_cheques") = False Then
            sql = "ALTER TABLE settings ADD COLUMN surcharge_cheques SINGLE"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET surcharge_cheques = 0 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'keep_accounts added 1.2.3
        If ds.Tables("settings").Columns.Contains("keep_accounts") = False Then
            sql = "ALTER TABLE settings ADD COLUMN keep_accounts SMALLINT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET keep_accounts = 72 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'till_vat_inclusive
        If ds.Tables("settings").Columns.Contains("till_vat_inclusive") = False Then
            sql = "ALTER TABLE settings ADD COLUMN till_vat_inclusive YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'label_width integer changed to single 1.2.3
        If ds.Tables("settings").Columns.Contains("label_width") = True Then
            sql = "ALTER table settings ALTER COLUMN label_width SINGLE"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET label_width = 90 WHERE settings_id=1 AND label_width IS NULL"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'label_height integer changed to single
        If ds.Tables("settings").Columns.Contains("label_height") = True Then
            sql = "ALTER table settings ALTER COLUMN label_height SINGLE"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET label_height = 50 WHERE settings_id=1 AND label_height IS NULL"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'OPOS Printing Implemented
        If ds.Tables("settings").Columns.Contains("opos_printer_enable") = False Then
            sql = "ALTER TABLE settings ADD COLUMN opos_printer_enable YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'OPOS Customer Display implemented in version 1.2.4
        If ds.Tables("settings").Columns.Contains("opos_display_enable") = False Then
            sql = "ALTER TABLE settings ADD COLUMN opos_display_enable YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'shutdown_disable enable implemented in 1.2.4
        If ds.Tables("settings").Columns.Contains("shutdown_disable") = False Then
            sql = "ALTER TABLE settings ADD COLUMN shutdown_disable YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'standby_message implemented in 1.2.4
        If ds.Tables("settings").Columns.Contains("standby_message") = False Then
            sql = "ALTER table settings ADD COLUMN standby_message TEXT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET standby_message = 'Enter standby message here' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'OPOS drawer implemented in 1.2.4
        If ds.Tables("settings").Columns.Contains("opos_drawer_enable") = False Then
            sql = "ALTER TABLE settings ADD COLUMN opos_drawer_enable YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'auto_login_screen implemented in 1.2.4
        If ds.Tables("settings").Columns.Contains("auto_login_screen") = False Then
            sql = "ALTER TABLE settings ADD COLUMN auto_login_screen YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'hidden drawer enable implemented in 1.2.4
        If ds.Tables("settings").Columns.Contains("hidden_drawer_disable") = False Then
            sql = "ALTER TABLE settings ADD COLUMN hidden_drawer_disable YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'receipt_logo_enable implemented in 1.2.4
        If ds.Tables("settings").Columns.Contains("receipt_logo_enable") = False Then
            sql = "ALTER TABLE settings ADD COLUMN receipt_logo_enable YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'receipt_logo_path 1.2.4
        If ds.Tables("settings").Columns.Contains("receipt_logo_path") = False Then
            sql = "ALTER table settings ADD COLUMN receipt_logo_path TEXT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET receipt_logo_path = 'C:\' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        If ds.Tables("settings").Columns.Contains("ud_auto_close") = False Then
            sql = "ALTER TABLE settings ADD COLUMN ud_auto_close YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'receipt_type 1.2.4
        If ds.Tables("settings").Columns.Contains("receipt_type") = False Then
            sql = "ALTER table settings ADD COLUMN receipt_type TINYINT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET receipt_type = 0 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'Surcharge debitcards implemented in transaction in 1.2.6
        If ds.Tables("settings").Columns.Contains("surcharge_debitcards") = False Then
            sql = "ALTER TABLE settings ADD COLUMN surcharge_debitcards SINGLE"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET surcharge_debitcards = 0 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'auto_sale_logout 1.2.6
        If ds.Tables("settings").Columns.Contains("auto_sale_logout") = False Then
            sql = "ALTER TABLE settings ADD COLUMN auto_sale_logout YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'tax_label 1.2.6
        If ds.Tables("settings").Columns.Contains("tax_label") = False Then
            sql = "ALTER TABLE settings ADD COLUMN tax_label TEXT(10)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET tax_label = 'VAT' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'business_website 1.2.6
        If ds.Tables("settings").Columns.Contains("business_website") = False Then
            sql = "ALTER TABLE settings ADD COLUMN business_website TEXT(100)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET business_website = '' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'card_payments_drawer 1.2.6
        If ds.Tables("settings").Columns.Contains("card_payments_drawer") = False Then
            sql = "ALTER TABLE settings ADD COLUMN card_payments_drawer YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'allow_negative_levels 1.2.7
        If ds.Tables("settings").Columns.Contains("allow_negative_levels") = False Then
            sql = "ALTER TABLE settings ADD COLUMN allow_negative_levels YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'custom_field_names 1.2.7
        If ds.Tables("settings").Columns.Contains("custom_field_name_1") = False Then
            sql = "ALTER TABLE settings ADD COLUMN custom_field_name_1 TEXT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET custom_field_name_1 = '-1' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'custom_field_names 1.2.7
        If ds.Tables("settings").Columns.Contains("custom_field_name_2") = False Then
            sql = "ALTER TABLE settings ADD COLUMN custom_field_name_2 TEXT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET custom_field_name_2 = '-1' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'custom_field_names 1.2.7
        If ds.Tables("settings").Columns.Contains("custom_field_name_3") = False Then
            sql = "ALTER TABLE settings ADD COLUMN custom_field_name_3 TEXT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET custom_field_name_3 = '-1' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'custom_field_lengths 1.2.7
        If ds.Tables("settings").Columns.Contains("custom_field_length_1") = False Then
            sql = "ALTER TABLE settings ADD COLUMN custom_field_length_1 SMALLINT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'custom_field_lengths 1.2.7
        If ds.Tables("settings").Columns.Contains("custom_field_length_2") = False Then
            sql = "ALTER TABLE settings ADD COLUMN custom_field_length_2 SMALLINT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'custom_field_lengths 1.2.7
        If ds.Tables("settings").Columns.Contains("custom_field_length_3") = False Then
            sql = "ALTER TABLE settings ADD COLUMN custom_field_length_3 SMALLINT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'custom_payments_name/state 1.2.7
        If ds.Tables("settings").Columns.Contains("custom_pay_name_1") = False Then
            sql = "ALTER TABLE settings ADD COLUMN custom_pay_name_1 TEXT(30)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET custom_pay_name_1 = '-1' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'custom_payments_name/state 1.2.7
        If ds.Tables("settings").Columns.Contains("custom_pay_drawer_1") = False Then
            sql = "ALTER TABLE settings ADD COLUMN custom_pay_drawer_1 YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'float_value created 1.2.8 - set to -1 at start to indicate unset value
        If ds.Tables("settings").Columns.Contains("float_value") = False Then
            sql = "ALTER table settings ADD COLUMN float_value CURRENCY"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET float_value = -1 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        If ds.Tables("settings").Columns.Contains("ud_set") = False Then
            sql = "ALTER table settings ADD COLUMN ud_set SMALLINT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            ' 1 matches ud_set_id 1 in ud_settings, the set that update_epos_db fills from
            ' ud1_name to ud12_name.
            sql = "UPDATE settings SET ud_set = 1 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        '' v1.3.0
        'z_id
        If ds.Tables("settings").Columns.Contains("z_id") = False Then
            sql = "ALTER TABLE settings ADD COLUMN z_id INT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            ' z_id and z_last_trans_id start at 0, the same starting values the z_image rows get
            ' in update_epos_db.
            sql = "UPDATE settings SET z_id = 0 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If
        'z_last_transid
        If ds.Tables("settings").Columns.Contains("z_last_trans_id") = False Then
            sql = "ALTER TABLE settings ADD COLUMN z_last_trans_id INT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET z_last_trans_id = 0 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'float_starting_value
        If ds.Tables("settings").Columns.Contains("float_starting_value") = False Then
            sql = "ALTER TABLE settings ADD COLUMN float_starting_value CURRENCY"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET float_starting_value = 0 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'RS232 Declarations added 1.2.7
        If ds.Tables("settings").Columns.Contains("rs232_width") = False Then
            sql = "ALTER TABLE settings ADD COLUMN rs232_width SMALLINT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE settings SET rs232_width = 40 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'Max backup path increased to 100 1.2.8
        If ds.Tables("settings").Columns.Contains("backup_path") = True Then
            sql = "ALTER table settings ALTER COLUMN backup_path TEXT(100)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'z_float_reset_value added 1.2.9
        If ds.Tables("settings").Columns.Contains("z_float_reset_value") = False Then
            sql = "ALTER TABLE settings ADD COLUMN z_float_reset_value CURRENCY"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            ' -1 here follows float_value above and float_reset_value in z_image.
            sql = "UPDATE settings SET z_float_reset_value = -1 WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'z_last_reset_time added 1.2.9
        If ds.Tables("settings").Columns.Contains("z_last_reset_time") = False Then
            sql = "ALTER TABLE settings ADD COLUMN z_last_reset_time datetime"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'opos_printer_id created 1.3.0.3 - set to -1 to indicate invalid id
        If ds.Tables("settings").Columns.Contains("opos_printer_id") = False Then
            con.Open()
            ' The column is TEXT, so the invalid marker is the string '-1', not a number.
            cmd = New OleDb.OleDbCommand("ALTER TABLE settings ADD COLUMN opos_printer_id TEXT(150)", con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("UPDATE settings SET opos_printer_id = '-1' WHERE settings_id = 1", con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'opos_drawer_id created 1.3.0.3 - set to -1 to indicate invalid id
        If ds.Tables("settings").Columns.Contains("opos_drawer_id") = False Then
            con.Open()
            cmd = New OleDb.OleDbCommand("ALTER TABLE settings ADD COLUMN opos_drawer_id TEXT(150)", con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("UPDATE settings SET opos_drawer_id = '-1' WHERE settings_id = 1", con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'opos_display_id created 1.3.0.3 - set to -1 to indicate invalid id
        If ds.Tables("settings").Columns.Contains("opos_display_id") = False Then
            con.Open()
            cmd = New OleDb.OleDbCommand("ALTER TABLE settings ADD COLUMN opos_display_id TEXT(150)", con)
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("UPDATE settings SET opos_display_id = '-1' WHERE settings_id = 1", con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If


        'receipt_footer now MEMO 1.3.0.3
        If ds.Tables("settings").Columns.Contains("receipt_footer") Then
            sql = "ALTER table settings ALTER COLUMN receipt_footer MEMO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'EFT SETTINGS TABLE
        create_eft_settings_table()
        'fill eft_settings table to update defaults
        sql = "SELECT * FROM eft_settings" ' Select all
        ' When eft_settings already exists, create_eft_settings_table's CREATE fails and is
        ' caught. This fill then sees either the existing table or the new one with its single
        ' default row.
        da_eft_settings = New OleDbDataAdapter(sql, con)
        da_eft_settings.Fill(ds, "eft_settings")

        'cashback_enable field added 1.2.6
        If ds.Tables("eft_settings").Columns.Contains("cashback_enable") = False Then
            sql = "ALTER TABLE eft_settings ADD COLUMN cashback_enable YESNO"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'eft_system_type added 1.2.7 - default of 0 (Pinpad/DejaMoo)
        If ds.Tables("eft_settings").Columns.Contains("eft_system_type") = False Then
            sql = "ALTER TABLE eft_settings ADD COLUMN eft_system_type SMALLINT"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            'set all eftpos systems to pp-dm
            sql = "UPDATE eft_settings SET eft_system_type = '0' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If


        'terminal receipt port added 1.3.0.3 - default of 20000
        If ds.Tables("eft_settings").Columns.Contains("terminal_receipt_port") = False Then
            sql = "ALTER TABLE eft_settings ADD COLUMN terminal_receipt_port TEXT(10)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            'set to default value of 20000
            sql = "UPDATE eft_settings SET terminal_receipt_port = '20000' WHERE settings_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        End If

        'Float Table
        create_float_table()


        'finally the database version is changed to the current update version to prevent the update being repeatedly offered
        sql = "UPDATE settings SET db_version = '" + update_version + "' WHERE settings_id=1"
        ' The version is written last. If any step above throws, the stored version stays old and
        ' the update is offered again at the next start, where the column checks skip finished
        ' steps.
        con.Open()
        cmd = New OleDb.OleDbCommand(sql, con)
        cmd.ExecuteNonQuery()
        con.Close()
        ds.Tables("settings").Rows(0)("db_version") = update_version
        ds.Tables("settings").Rows(0).AcceptChanges()

    End Sub


    ''' <summary>
    ''' Brings the local epos-db.mdb to update_version. Each table creation sits in its own Try; any
    ''' failure there, such as the table already existing, only closes the connection. All tables
    ''' are then reloaded. The column changes run in one Try whose failure ends the program.
    ''' </summary>
    Private Sub update_epos_db()

        'Potential include update scripts for the EPOS DB are run in here

        'customers table created v1.1.4 alpha release (first alpha release featuring customer accounts)
        Try
            sql = "CREATE TABLE customers (customer_id AUTOINCREMENT CONSTRAINT customer_id PRIMARY KEY, customer_acc_number INT, customer_surname TEXT(50), " &
                    "customer_first_name TEXT(50), customer_business_name TEXT(50), customer_address TEXT, customer_telephone TEXT(50), " &
                    "customer_mobile TEXT(50), customer_email TEXT(50), customer_comments MEMO, customer_business YESNO, customer_credit_limit CURRENCY, " &
                    "customer_invoice_prefix TEXT(50), customer_blocked YESNO, customer_discount SINGLE, customer_discount_break SINGLE)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
            inform()
        Catch ex As Exception
            con.Close()
        End Try

        'accounts table created v1.1.4 alpha release (first alpha release featuring customer accounts)
        Try
            sql = "CREATE TABLE accounts (transaction_id AUTOINCREMENT CONSTRAINT transaction_id PRIMARY KEY, transaction_value CURRENCY, transaction_time DATE, " &
                    "transaction_type TEXT(20), transaction_items MEMO, customer_acc_number INT, customer_balance CURRENCY, invoice_number INT, transaction_discount SINGLE, " &
                    "transaction_charge SINGLE, transaction_text TEXT(100))"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
            inform()
        Catch ex As Exception
            con.Close()
        End Try


        'v1.2.2 dept names in stock added
        'Department table created v1.2.2
        Try
            sql = "CREATE TABLE departments (department_id AUTOINCREMENT CONSTRAINT department_id PRIMARY KEY, department_name TEXT(50))"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        Catch ex As Exception
            con.Close()
        End Try

        'v1.2.3 remote database syncronisation functionality added 
        'sync_settings table created
        Try
            sql = "CREATE TABLE sync_settings (settings_id AUTOINCREMENT CONSTRAINT settings_id PRIMARY KEY, sync_enable YESNO, server_url TEXT(80), server_port TEXT(10) ,db_name TEXT(50), table_name TEXT(50), " &
                "primary_field TEXT(50), level_field TEXT(50), price_field TEXT(50), id_field TEXT(50), user_name TEXT(50), user_password TEXT(50), server_url_2 TEXT(80), server_port_2 TEXT(10) ,db_name_2 TEXT(50), table_name_2 TEXT(50), " &
                "primary_field_2 TEXT(50), level_field_2 TEXT(50), price_field_2 TEXT(50), id_field_2 TEXT(50), user_name_2 TEXT(50), user_password_2 TEXT(50), server2_enable YESNO)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
            'insert default values into new table
            sql = "INSERT INTO sync_settings (sync_enable, server_url, server_port, db_name, table_name, primary_field, level_field, price_field, id_field, user_name, user_password, server_url_2, server_port_2, db_name_2, table_name_2, primary_field_2, level_field_2, price_field_2, id_field_2, user_name_2, user_password_2, server2_enable) " &
                "VALUES ('0', '', '3306', '', '', '', '', '', '', '', '', '', '3306', '', '', '', '', '', '', '', '', '0')"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        Catch ex As Exception
            con.Close()
        End Try


        'v1.2.4 UD keys stored in sets of 20 (All 12 button sets identical to 1.2.3 release but other sets now avilable)
        'ud_settings table created (standalone table as required by unsynced)
        Try
            ' ud_set_id is a plain SMALLINT key, not AUTOINCREMENT, so the loop below supplies ids
            ' 1 to 5 itself.
            sql = "CREATE TABLE ud_settings (ud_set_id SMALLINT PRIMARY KEY, ud_set_name TEXT(40), name_1 TEXT(40), name_2 TEXT(40), name_3 TEXT(40), name_4 TEXT(40), name_5 TEXT(40), name_6 TEXT(40), name_7 TEXT(40), name_8 TEXT(40), name_9 TEXT(40), name_10 TEXT(40), name_11 TEXT(40), name_12 TEXT(40), name_13 TEXT(40), name_14 TEXT(40), name_15 TEXT(40), name_16 TEXT(40), name_17 TEXT(40), name_18 TEXT(40), name_19 TEXT(40), name_20 TEXT(40))"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
            'Get UD values from settings table
            Dim ud1 As String = ds.Tables("settings").Rows(0)("ud1_name").ToString()
            Dim ud2 As String = ds.Tables("settings").Rows(0)("ud2_name").ToString()
            Dim ud3 As String = ds.Tables("settings").Rows(0)("ud3_name").ToString()
            Dim ud4 As String = ds.Tables("settings").Rows(0)("ud4_name").ToString()
            Dim ud5 As String = ds.Tables("settings").Rows(0)("ud5_name").ToString()
            Dim ud6 As String = ds.Tables("settings").Rows(0)("ud6_name").ToString()
            Dim ud7 As String = ds.Tables("settings").Rows(0)("ud7_name").ToString()
            Dim ud8 As String = ds.Tables("settings").Rows(0)("ud8_name").ToString()
            Dim ud9 As String = ds.Tables("settings").Rows(0)("ud9_name").ToString()
            Dim ud10 As String = ds.Tables("settings").Rows(0)("ud10_name").ToString()
            Dim ud11 As String = ds.Tables("settings").Rows(0)("ud11_name").ToString()
            Dim ud12 As String = ds.Tables("settings").Rows(0)("ud12_name").ToString()

            ' Set 1 carries the twelve old names into name_1 to name_12 and leaves name_13 to
            ' name_20 empty. Sets 2 to 5 get the placeholder names UD1 to UD20.
            For count As Integer = 1 To 5 'syncronise 1-1 from old settings UD table (Set 1) with sets 1-5 in new table
                If count = 1 Then
                    sql = "INSERT INTO ud_settings (ud_set_id, ud_set_name, name_1, name_2, name_3, name_4, name_5, name_6, name_7, name_8, name_9, name_10, name_11, name_12, name_13, name_14, name_15, name_16, name_17, name_18, name_19, name_20) " &
                    "VALUES (" & count & ", 'Key Set " & count & "', ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, '', '', '', '', '', '', '', '')"
                Else
                    sql = "INSERT INTO ud_settings (ud_set_id, ud_set_name, name_1, name_2, name_3, name_4, name_5, name_6, name_7, name_8, name_9, name_10, name_11, name_12, name_13, name_14, name_15, name_16, name_17, name_18, name_19, name_20) " &
                    "VALUES (" & count & ", 'Key Set " & count & "', 'UD1', 'UD2', 'UD3', 'UD4', 'UD5', 'UD6', 'UD7', 'UD8', 'UD9', 'UD10', 'UD11', 'UD12', 'UD13', 'UD14', 'UD15', 'UD16', 'UD17', 'UD18', 'UD19', 'UD20')"
                End If

                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                If count = 1 Then
                    For Each ud_name As String In New String() {ud1, ud2, ud3, ud4, ud5, ud6, ud7, ud8, ud9, ud10, ud11, ud12}
                        ' OleDb binds ? placeholders by position, so the names must be added in
                        ' the order of name_1 to name_12. The "?" name itself plays no part.
                        cmd.Parameters.AddWithValue("?", ud_name)
                    Next
                End If
                cmd.ExecuteNonQuery()
                con.Close()
            Next
        Catch ex As Exception
            con.Close()
        End Try

        'v1.2.5
        'smtp_settings table created
        Try
            sql = "CREATE TABLE smtp_settings (settings_id AUTOINCREMENT CONSTRAINT settings_id PRIMARY KEY, server_address TEXT(80), email_account TEXT(80), email_password TEXT(50))"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
            'insert default values into new table
            sql = "INSERT INTO smtp_settings (server_address, email_account, email_password) " &
                "VALUES ('', '', '')"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        Catch ex As Exception
            con.Close()
        End Try

        'v1.2.6
        'purchase_orders table created
        Try
            sql = "CREATE TABLE purchase_orders (po_id AUTOINCREMENT CONSTRAINT po_id PRIMARY KEY, po_number INT, po_state SMALLINT, po_buyer TEXT(50), po_time DATE, po_supplier INT, po_data MEMO, po_notes MEMO, po_supplier_notes MEMO)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        Catch ex As Exception
            con.Close()
        End Try

        'v1.2.7
        'z_image table created
        Try
            ' terminal_id is AUTOINCREMENT, so on a freshly created table the ten rows below get
            ' ids 1 to 10.
            sql = "CREATE TABLE z_image (terminal_id AUTOINCREMENT CONSTRAINT terminal_id PRIMARY KEY, last_z_id INT, last_trans_id INT, float_reset_value CURRENCY)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()

            'insert first 10 records for first ten ids
            For Count As Integer = 1 To 10
                ' float_reset_value -1 follows the unset marker used for the float values in the
                ' settings table.
                sql = "INSERT INTO z_image (last_z_id, last_trans_id, float_reset_value) " & _
                "VALUES ('0', '0', '-1')"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            Next

        Catch ex As Exception
            con.Close()
        End Try

        'v1.2.9 HQ_Settings table created (Dummy record may not be inserted while development is still in progress)
        'Stores all settings relating to connection to a HQ server for central order processing
        Try
            sql = "CREATE TABLE hq_settings (settings_id AUTOINCREMENT CONSTRAINT settings_id PRIMARY KEY, connection_enable YESNO, server_address TEXT(80)" & _
                ", network_id TEXT(20), network_password TEXT(50), site_id SMALLINT)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
            'insert default record
            sql = "INSERT INTO hq_settings (connection_enable, server_address, network_id, network_password, site_id) " &
                "VALUES (0, '', '', '', 1)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        Catch ex As Exception
            con.Close()
        End Try

        ' Reload after the creations so the column checks below see the current layout of every
        ' table, including ones just created. A failure goes to db_connect_error, which never
        ' returns.
        Try
            'refresh database tables now that any new ones have been created
            sql = "SELECT * FROM stock" ' Select all
            da_stock = New OleDbDataAdapter(sql, con)
            da_stock.Fill(ds, "stock")
            sql = "SELECT * FROM users" ' Select all
            da_users = New OleDbDataAdapter(sql, con)
            da_users.Fill(ds, "users")
            sql = "SELECT * FROM transactions" 'Select all
            da_transactions = New OleDbDataAdapter(sql, con)
            da_transactions.Fill(ds, "transactions")
            sql = "SELECT * FROM suppliers" 'Select all
            da_suppliers = New OleDbDataAdapter(sql, con)
            da_suppliers.Fill(ds, "suppliers")
            sql = "SELECT * FROM accounts" 'Select all
            da_accounts = New OleDbDataAdapter(sql, con)
            da_accounts.Fill(ds, "accounts")
            sql = "SELECT * FROM customers" 'Select all
            da_customers = New OleDbDataAdapter(sql, con)
            da_customers.Fill(ds, "customers")
            sql = "SELECT * FROM sync_settings" 'Select all
            da_sync_settings = New OleDbDataAdapter(sql, con)
            da_sync_settings.Fill(ds, "sync_settings")
            sql = "SELECT * FROM z_image" 'Select all
            da_z_image = New OleDbDataAdapter(sql, con)
            da_z_image.Fill(ds, "z_image")
            sql = "SELECT * FROM smtp_settings" 'Select all
            da_smtp_settings = New OleDbDataAdapter(sql, con)
            da_smtp_settings.Fill(ds, "smtp_settings")

        Catch ex As Exception
            exception_message = ex.Message 'store exception message cause of fault
            db_connect_error()
        End Try

        ' Every ALTER below is guarded by the layout loaded above. A rerun after a partial failure
        ' repeats only steps not yet done, plus the type changes, which run whenever their column
        ' exists.
        Try
            'ADD NEW FIELDS ONCE DATABASE TABLES HAVE BEEN REFRESHED

            'change to transactions db v1.1 (V1.0 releases of transactions table did not include transaction_items and transaction_discount)
            If ds.Tables("transactions").Columns.Contains("transaction_items") = False Then
                sql = "ALTER TABLE transactions ADD COLUMN transaction_items MEMO"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            If ds.Tables("transactions").Columns.Contains("transaction_discount") = False Then
                sql = "ALTER TABLE transactions ADD COLUMN transaction_discount SINGLE"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            If ds.Tables("transactions").Columns.Contains("transaction_charge") = False Then
                sql = "ALTER TABLE transactions ADD COLUMN transaction_charge SINGLE"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            If ds.Tables("stock").Columns.Contains("item_supplier_code") = False Then
                sql = "ALTER TABLE stock ADD COLUMN item_supplier_code TEXT(50)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                ' Existing stock rows get -1 in the new column, as they do for price_half,
                ' price_double, item_department, item_promo_group, max_units_per_sale and
                ' required_age below.
                sql = "UPDATE stock SET item_supplier_code = -1"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'ADDED v1.0.3 to accomodate bug in v1.0.1
            'transactions_payment_type re-instated (Not present in original release of code/database by chance)
            If ds.Tables("transactions").Columns.Contains("transaction_payment_type") = False Then
                sql = "ALTER TABLE transactions ADD COLUMN transaction_payment_type TEXT(50)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                ' Every transaction recorded before this column existed is marked 'Cash'.
                sql = "UPDATE transactions SET transaction_payment_type ='Cash'"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            'part_save_xml field for user table added v1.1.4 - (Performance optimization for 300% increase in database load speed)
            'added to store the partial stock data for speed of stock load
            If ds.Tables("users").Columns.Contains("part_save_xml") = False Then
                sql = "ALTER TABLE users ADD COLUMN part_save_xml MEMO"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            'login_terminal_id field added v1.1.4 - records the terminal that a sale was made on (Preperation for decentralised version)
            If ds.Tables("users").Columns.Contains("login_terminal_id") = False Then
                sql = "ALTER TABLE users ADD COLUMN login_terminal_id SMALLINT"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'ADDED V1.0.6
            'multiple price levels added in transaction table
            If ds.Tables("stock").Columns.Contains("price_half") = False Then
                sql = "ALTER TABLE stock ADD COLUMN price_half CURRENCY"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE stock SET price_half = -1"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            If ds.Tables("stock").Columns.Contains("price_double") = False Then
                sql = "ALTER TABLE stock ADD COLUMN price_double CURRENCY"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE stock SET price_double = -1"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'V1.0.8 changed stock level field to floating point to support fractional stock levels
            If ds.Tables("stock").Columns.Contains("item_stock_level") = True Then
                sql = "ALTER table stock ALTER COLUMN item_stock_level SINGLE"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            If ds.Tables("transactions").Columns.Contains("transaction_user") = False Then
                sql = "ALTER TABLE transactions ADD COLUMN transaction_user TEXT(50)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE transactions SET transaction_user = -1"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'supplier email address fiels add in version 1.1.0
            If ds.Tables("suppliers").Columns.Contains("supplier_email") = False Then
                sql = "ALTER TABLE suppliers ADD COLUMN supplier_email TEXT(50)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                ' Existing suppliers get an empty string rather than Null, as with the other
                ' supplier text fields added below.
                sql = "UPDATE suppliers SET supplier_email =''"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()

            End If

            'supplier contact fiels add in version 1.1.0
            If ds.Tables("suppliers").Columns.Contains("supplier_contact") = False Then
                sql = "ALTER TABLE suppliers ADD COLUMN supplier_contact TEXT(50)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE suppliers SET supplier_contact =''"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()

            End If
            'supplier website fiels add in version 1.1.0
            If ds.Tables("suppliers").Columns.Contains("supplier_website") = False Then
                sql = "ALTER TABLE suppliers ADD COLUMN supplier_website TEXT(50)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE suppliers SET supplier_website =''"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'User rights for ACCOUNTS and REPORTS separated v1.1.4 
            If ds.Tables("users").Columns.Contains("user_allow_accounts") = False Then
                sql = "ALTER table users ADD COLUMN user_allow_accounts YESNO"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            If ds.Tables("users").Columns.Contains("user_allow_reports") = False Then
                sql = "ALTER table users ADD COLUMN user_allow_reports YESNO"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'item description size increaded in version 1.1.0
            If ds.Tables("stock").Columns.Contains("item_description") = True Then
                sql = "ALTER table stock ALTER COLUMN item_description TEXT(100)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'transaction_discount_value added V110
            If ds.Tables("accounts").Columns.Contains("transaction_discount_value") = False Then
                sql = "ALTER TABLE accounts ADD COLUMN transaction_discount_value CURRENCY DEFAULT 0"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            'transaction_discount_value added V110
            If ds.Tables("transactions").Columns.Contains("transaction_discount_value") = False Then
                sql = "ALTER TABLE transactions ADD COLUMN transaction_discount_value CURRENCY DEFAULT 0"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            'transaction_charge_value added V110
            If ds.Tables("accounts").Columns.Contains("transaction_charge_value") = False Then
                sql = "ALTER TABLE accounts ADD COLUMN transaction_charge_value CURRENCY DEFAULT 0"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            'tansaction_charge_value 110
            If ds.Tables("transactions").Columns.Contains("transaction_charge_value") = False Then
                sql = "ALTER TABLE transactions ADD COLUMN transaction_charge_value CURRENCY DEFAULT 0"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'tansaction_payment type lenght increased v110
            If ds.Tables("transactions").Columns.Contains("transaction_payment_type") = True Then
                sql = "ALTER table transactions ALTER COLUMN transaction_payment_type TEXT(100)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            'transaction payment type for accounts added v 1.1.0
            If ds.Tables("accounts").Columns.Contains("transaction_payment_type") = False Then
                sql = "ALTER TABLE accounts ADD COLUMN transaction_payment_type TEXT(100)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'transaction_vat_value added v1.1.2
            If ds.Tables("transactions").Columns.Contains("transaction_vat_value") = False Then
                sql = "ALTER TABLE transactions ADD COLUMN transaction_vat_value CURRENCY DEFAULT 0"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            'transaction vat value for accounts added v 1.1.2
            If ds.Tables("accounts").Columns.Contains("transaction_vat_value") = False Then
                sql = "ALTER TABLE accounts ADD COLUMN transaction_vat_value CURRENCY DEFAULT 0"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'Customer discount increased to floating point to support values above 2dp in version 1.1.2 (integer insert errors reported)
            If ds.Tables("customers").Columns.Contains("customer_discount") = True Then
                sql = "ALTER table customers ALTER COLUMN customer_discount SINGLE"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'Barcodes now drawn from item_barcode field v1.1.4
            If ds.Tables("stock").Columns.Contains("item_barcode") = False Then
                sql = "ALTER TABLE stock ADD COLUMN item_barcode TEXT(50)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                ' Each existing item's barcode starts as its item_id.
                sql = "UPDATE stock SET item_barcode = item_id"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If


            'Version info now has a field recording which patches from the patch list have been applied.
            'This avoids any assumptions about patch status and also prevents operation of invalid patches.
            'All databases are updated to 1.1.6 at once (Powerful performance patch so all customers rewarded...)
            If ds.Tables("version_info").Columns.Contains("installed_patches") = False Then
                ' installed_patches starts as Null on the existing row. CheckPatches treats Null
                ' as meaning no patch has been recorded.
                sql = "ALTER table version_info ADD COLUMN installed_patches TEXT(255)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'item_department added v1.2.2
            If ds.Tables("stock").Columns.Contains("item_department") = False Then
                sql = "ALTER TABLE stock ADD COLUMN item_department SMALLINT"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE stock SET item_department = -1"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            'item_promo_group added v1.2.2
            If ds.Tables("stock").Columns.Contains("item_promo_group") = False Then
                sql = "ALTER TABLE stock ADD COLUMN item_promo_group SMALLINT"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE stock SET item_promo_group = -1"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'transaction_customer added v1.2.2
            If ds.Tables("transactions").Columns.Contains("transaction_customer") = False Then
                sql = "ALTER TABLE transactions ADD COLUMN transaction_customer INT"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE transactions SET transaction_customer = -1"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'handle_mode max_units_per_sale added v1.2.3
            If ds.Tables("stock").Columns.Contains("max_units_per_sale") = False Then
                sql = "ALTER TABLE stock ADD COLUMN max_units_per_sale SINGLE"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE stock SET max_units_per_sale = -1"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'remote database syncronisation functionality added (v1.2.3)
            'tax inclusive field added to db_sync_settings
            If ds.Tables("sync_settings").Columns.Contains("tax_inclusive") = False Then
                sql = "ALTER table sync_settings ADD COLUMN tax_inclusive YESNO"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            'tax inclusive field added to sync_settings
            If ds.Tables("sync_settings").Columns.Contains("tax_inclusive_2") = False Then
                sql = "ALTER table sync_settings ADD COLUMN tax_inclusive_2 YESNO"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'track_level_added 1.2.4
            If ds.Tables("stock").Columns.Contains("track_level") = False Then
                sql = "ALTER table stock ADD COLUMN track_level YESNO"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'required_age added 1.2.4
            If ds.Tables("stock").Columns.Contains("required_age") = False Then
                sql = "ALTER table stock ADD COLUMN required_age SMALLINT"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE stock SET required_age = -1"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'refund_auth added 1.2.4
            If ds.Tables("stock").Columns.Contains("refund_auth") = False Then
                sql = "ALTER table stock ADD COLUMN refund_auth YESNO"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            '1.2.7 custom customer fields added
            If ds.Tables("transactions").Columns.Contains("transaction_custom_1") = False Then
                sql = "ALTER TABLE transactions ADD COLUMN transaction_custom_1 TEXT"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE transactions SET transaction_custom_1 = ''"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            '1.2.7 custom customer fields added
            If ds.Tables("transactions").Columns.Contains("transaction_custom_2") = False Then
                sql = "ALTER TABLE transactions ADD COLUMN transaction_custom_2 TEXT"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE transactions SET transaction_custom_2 = ''"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            '1.2.7 custom customer fields added
            If ds.Tables("transactions").Columns.Contains("transaction_custom_3") = False Then
                sql = "ALTER TABLE transactions ADD COLUMN transaction_custom_3 TEXT"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE transactions SET transaction_custom_3 = ''"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            '1.2.7
            If ds.Tables("accounts").Columns.Contains("transaction_pos_id") = False Then
                sql = "ALTER TABLE accounts ADD COLUMN transaction_pos_id INT"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'item_udkey record format changed to support 5 key sets (1.2.4)
            If ds.Tables("stock").Columns.Contains("item_udkey") = True Then
                ' This runs whenever the column exists, on every local update. The 255 width holds
                ' the longer dotted key-set values written by patch5.
                sql = "ALTER table stock ALTER COLUMN item_udkey TEXT(255)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'text_note (Leading zero key remarkable) added 1.2.7
            If ds.Tables("stock").Columns.Contains("text_note") = False Then
                sql = "ALTER table stock ADD COLUMN text_note YESNO"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            If ds.Tables("suppliers").Columns.Contains("supplier_ref") = False Then
                sql = "ALTER TABLE suppliers ADD COLUMN supplier_ref TEXT(50)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE suppliers SET supplier_ref =''"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()

            End If
            If ds.Tables("suppliers").Columns.Contains("supplier_orders_email") = False Then
                sql = "ALTER TABLE suppliers ADD COLUMN supplier_orders_email TEXT(80)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE suppliers SET supplier_orders_email =''"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()

            End If
            If ds.Tables("suppliers").Columns.Contains("supplier_orders_template") = False Then
                sql = "ALTER TABLE suppliers ADD COLUMN supplier_orders_template TEXT(100)"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE suppliers SET supplier_orders_template =''"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()

            End If
            If ds.Tables("suppliers").Columns.Contains("supplier_terms") = False Then
                sql = "ALTER TABLE suppliers ADD COLUMN supplier_terms MEMO"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE suppliers SET supplier_terms =''"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()

            End If

            '1.2.7
            If ds.Tables("z_image").Columns.Contains("float_reset_value") = False Then
                sql = "ALTER TABLE z_image ADD COLUMN float_reset_value CURRENCY"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE z_image SET float_reset_value ='-1'"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            '1.2.7
            If ds.Tables("sync_settings").Columns.Contains("ssh_port") = False Then
                sql = "ALTER table sync_settings ADD COLUMN ssh_port INT"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                ' Existing sync rows get 22, the standard SSH port.
                sql = "UPDATE sync_settings SET ssh_port = 22"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()

            End If

            '1.2.8 customer credit as percent or value based 
            If ds.Tables("customers").Columns.Contains("charge_type") = False Then
                sql = "ALTER TABLE customers ADD COLUMN charge_type SMALLINT"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE customers SET charge_type = 0"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            'customer terms of payment
            If ds.Tables("customers").Columns.Contains("customer_terms") = False Then
                sql = "ALTER TABLE customers ADD COLUMN customer_terms MEMO"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE customers SET customer_terms = ''"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If
            'v1.2.9 storage level added
            If ds.Tables("stock").Columns.Contains("storage_level") = False Then
                sql = "ALTER table stock ADD COLUMN storage_level SINGLE"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                sql = "UPDATE stock SET storage_level = 0"
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If

            'v1.3.0.2 ssl enable field added
            If ds.Tables("smtp_settings").Columns.Contains("ssl_enable") = False Then
                sql = "ALTER table smtp_settings ADD COLUMN ssl_enable YESNO"
                con.Open()
                cmd = New OleDb.OleDbCommand(sql, con)
                cmd.ExecuteNonQuery()
                con.Close()
            End If


            'Once all updates are complete set version table version number to the new version number
            con.Open()
            ' Written last inside the Try. A failure in any step above jumps to the catch and
            ' leaves the old version, so the update is retried at the next start.
            sql = "UPDATE version_info SET db_version = '" + update_version + "' WHERE entry_id=1"
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()


        Catch ex As Exception
            If is_client = True Then 'Warn only client EPOS terminals whe update fails
                If MsgBox("Database update has failed! As this is a networked client terminal this may be due to a network problem. Do you wish to switch to independent terminal mode?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' da_settings was built on con, so its commands follow con. Pointing con back
                    ' at settings.mdb makes the Update below write terminal_mode to the settings
                    ' file, not to the EPOS database that failed.
                    con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " + terminal_screen.path + "\Database\settings.mdb"
                    ' The builder derives the UPDATE for da_settings from its SELECT, which needs
                    ' the settings table's primary key.
                    Dim cmdbuilder As New OleDbCommandBuilder(da_settings)
                    'Setup dataset datagridview lookup
                    ds.Tables("settings").Rows(0)("terminal_mode") = 0
                    da_settings.Update(ds, "settings")
                    MsgBox("The terminal will now close so that it can be restarted in independent mode.", MsgBoxStyle.Information)
                    End

                Else
                    End
                End If

            End If

            ' Only independent terminals reach this; every client branch above ends first.
            MsgBox("Database update has failed! If the problem continues please contact technical support. The application must close." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            End 'shut down program
        End Try

    End Sub

    ''' <summary>
    ''' Never returns: every branch ends with End. A client terminal may first set terminal_mode to
    ''' 0 so it restarts in independent mode. An independent terminal only shows exception_message.
    ''' </summary>
    Private Sub db_connect_error()
        If is_client = True Then
            Dim error_dialog As New db_connect_error_dialog
            If error_dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The switch to independent mode is stored in settings.mdb, so con is pointed back
                ' there first, whichever database failed to connect.
                con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " + terminal_screen.path + "\Database\settings.mdb"
                con.Open()
                cmd = New OleDb.OleDbCommand("UPDATE settings SET terminal_mode = 0 WHERE settings_id=1", con)
                cmd.ExecuteNonQuery()
                con.Close()
                MsgBox("The terminal will now close so that it can be restarted in independent mode.", MsgBoxStyle.Information)
                End
            Else
                End
            End If
        Else
            MsgBox("A connection to the local EPOS database has failed. If the problem continues please contact technical support." & vbCrLf & vbCrLf & exception_message, MsgBoxStyle.Exclamation)
            End 'exit program
        End If
    End Sub
    ''' <summary>
    ''' Creates version_info with one row whose db_version is 0. That never equals update_version,
    ''' so the caller's check runs the full update on such a database. A failed reload ends the
    ''' program through db_connect_error. A failed CREATE or INSERT only closes the connection.
    ''' </summary>
    Private Sub create_new_version_table()
        Try
            sql = "CREATE TABLE version_info (entry_id AUTOINCREMENT CONSTRAINT entry_id PRIMARY KEY, db_version TEXT(50))"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)         'creates the new table
            cmd.ExecuteNonQuery()
            con.Close()
            sql = "INSERT INTO version_info (db_version) VALUES (0)"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)         'adds the first record
            cmd.ExecuteNonQuery()
            con.Close()
            Try
                sql = "SELECT * FROM version_info" ' Select all
                da_version = New OleDbDataAdapter(sql, con)
                da_version.Fill(ds, "version_info")

            Catch ex As Exception
                exception_message = ex.Message 'store exception message cause of fault
                db_connect_error()
            End Try

        Catch ex As Exception
            con.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Creates eft_settings with one default row. When the table exists, the CREATE throws and the
    ''' catch skips the insert, so an existing row is not duplicated. eft_enable is not given a
    ''' value.
    ''' </summary>
    Private Sub create_eft_settings_table()
        Try
            sql = "CREATE TABLE eft_settings (settings_id AUTOINCREMENT CONSTRAINT settings_id PRIMARY KEY, eft_enable YESNO, terminal_ip TEXT(50), terminal_port TEXT(50) ,terminal_user TEXT(50), terminal_pin TEXT(50), terminal_account_id TEXT(50), merchant_ref TEXT(50))"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
            sql = "INSERT INTO eft_settings (terminal_ip, terminal_port, terminal_user, terminal_pin, terminal_account_id, merchant_ref) " & _
                "VALUES ('127.0.0.1', '25000', '1234', '1234', '001', 'Merc Ref')"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()

        Catch ex As Exception
            con.Close()
        End Try
    End Sub

    'v1.2.8
    Private Sub create_float_table()
        ' When the table already exists, the CREATE throws and the catch leaves the existing table
        ' as it is.
        Try
            sql = "CREATE TABLE terminal_float (movement_id AUTOINCREMENT CONSTRAINT movement_id PRIMARY KEY, movement_time DATETIME, user_id SMALLINT, movement_value CURRENCY ,movement_text TEXT(100))"
            con.Open()
            cmd = New OleDb.OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()
        Catch ex As Exception
            con.Close()
        End Try
    End Sub
    'sets to x1x
    Private Sub patch1()
        'Uses the updated version control table and asked the user if they wish to run the patch and explains what it does
        SplashScreen1.lab_action.Text = "Applying system patch (PATCH#1)..."
        Thread.Sleep(1000)
        ' This patch changes values on every run. A cost of 12.00 at 20% becomes 10.00, and a
        ' second run would make it 8.33. The x1x marker written at the end is the only guard.
        ' Answering No records nothing, so the prompt returns at the next start.
        If MsgBox("DalvoRia needs to apply a system update patch (PATCH#1)" + vbCrLf + vbCrLf + "Patch Description" + vbCrLf + "---------------------" + vbCrLf + "This patch alters the way the system stores stock item cost values in the system database.  Up until this point DalvoRia stored the VAT inclusive cost of each stock item.  However the system never actually uses the VAT inclusive value for cost / profit calculations and as a result has to calculate the exVAT value instead.  This patch will change the stored cost values in the system database to VAT exclusive costs.  Please ensure that once the patch is applied you check your stock cost values in the stock manager to ensure all costs appear correct." & vbCrLf & vbCrLf & "If you know that this system patch has already been applied you should NOT apply it for a second time!  Do you wish to run this system patch now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub 'Do not run patch
        End If

        'loads a dataadapter and populates the staock table (May not refresh correctly)
        sql = "SELECT * FROM stock" 'Select all
        da_stock = New OleDbDataAdapter(sql, con)
        ' Clearing before Fill keeps each stock row in the table once.
        If ds.Tables.Contains("stock") Then
            ds.Tables("stock").Clear()
        End If
        da_stock.Fill(ds, "stock")

        Try


            ' The command builder derives the UPDATE used by da_stock.Update from the SELECT,
            ' which needs a primary key on stock. Only rows changed in the loop are written back.
            Dim cmdbuilder As New OleDbCommandBuilder(da_stock)

            For Each x As DataRow In ds.Tables("stock").Rows
                ' Rows holding -1 are skipped so the marker value is not divided.
                If x("item_cost_incvat") <> -1 Then
                    ' Divides by 1 + rate/100 and keeps two decimals. For example, 12.00 at
                    ' item_tax_rate 20 gives 12.00 / 1.2 = "10.00", and 9.99 at 17.5 gives 8.502,
                    ' stored as "8.50".
                    x("item_cost_incvat") = String.Format("{0:f}", (x("item_cost_incvat") / (1 + (x("item_tax_rate") * 0.01))))
                End If
            Next

            da_stock.Update(ds, "stock") 'updates the database with the new exVAT cost values
            MsgBox("Update patch applied successfully!", MsgBoxStyle.Information)


        Catch ex As Exception
            ' A failure returns before the marker is written, so the patch is offered again at the
            ' next start.
            MsgBox("An error occurred during the update patch!  Please report this error to support@posvendor.example" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub

        End Try

        'Apply x1x to patch list now that update has been completed!
        con.Open()
        ' Jet's & treats Null as an empty string, so the first marker appended to a Null
        ' installed_patches gives 'x1x'. Only the database is changed; the version_info row in ds
        ' keeps its old value for the rest of this run.
        sql = "UPDATE version_info SET installed_patches = installed_patches & 'x1x' WHERE entry_id=1"
        cmd = New OleDbCommand(sql, con)
        cmd.ExecuteNonQuery()
        con.Close()

    End Sub

    ''' <summary>
    ''' Encodes every non-empty user_password. Empty ones stay empty. A second run would encode
    ''' already encoded values, so the x3x marker written after success is the guard against
    ''' repeats.
    ''' </summary>
    Private Sub patch3()
        SplashScreen1.lab_action.Text = "Applying system patch (PATCH#3)..."
        Thread.Sleep(1000)
        If MsgBox("DalvoRia needs to apply a system update patch (PATCH#3)" + vbCrLf + vbCrLf + "Patch Description" + vbCrLf + "---------------------" + vbCrLf + "This patch alters the way the system stores user passwords in the system database. From this version onwards all user passwords will be encrypted to prevent them from being viewed in plain text form when browsing the database." & vbCrLf & vbCrLf & "If you know that this system patch has already been applied you should NOT apply it for a second time!  Do you wish to run this system patch now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub 'Do not run patch
        End If

        'loads a dataadapter and populates the users table (May not refresh correctly)
        sql = "SELECT * FROM users" 'Select all
        da_users = New OleDbDataAdapter(sql, con)
        If ds.Tables.Contains("users") Then
            ds.Tables("users").Clear()
        End If
        da_users.Fill(ds, "users")

        Try
            'Creates the new encoder class
            Dim cmdbuilder As New OleDbCommandBuilder(da_users)

            Dim encoder As New GeneralFunctions.CryptBase64

            For Each x As DataRow In ds.Tables("users").Rows
                If String.IsNullOrEmpty(x("user_password")) = False Then
                    x("user_password") = encoder.EncodeString(x("user_password")) 'encodes the new password
                End If

            Next

            da_users.Update(ds, "users") 'updates the database with the new encoded password values

            MsgBox("Update patch applied successfully!", MsgBoxStyle.Information)


        Catch ex As Exception
            MsgBox("An error occurred during the update patch!  Please report this error to your support email address" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub

        End Try

        'Apply x3x to patch list now that update has been completed!

        con.Open()
        sql = "UPDATE version_info SET installed_patches = installed_patches & 'x3x' WHERE entry_id=1"
        cmd = New OleDbCommand(sql, con)
        cmd.ExecuteNonQuery()
        con.Close()

    End Sub


    ''' <summary>
    ''' Turns the old stock level of -1 into the track_level flag. Level -1 becomes 0 with tracking
    ''' off; level 5 stays 5 with tracking on. A second run would switch tracking back on for those
    ''' reset items, since 0 is no longer -1; the x4x marker prevents that. track_level is added by
    ''' update_epos_db, so this must run after the local update.
    ''' </summary>
    Private Sub patch4()
        SplashScreen1.lab_action.Text = "Applying system patch (PATCH#4)..."
        Thread.Sleep(1000)
        If MsgBox("DalvoRia needs to apply a system update patch (PATCH#4)" + vbCrLf + vbCrLf + "Patch Description" + vbCrLf + "---------------------" + vbCrLf + "This patch alters the way the system stores stock level data in the system database. From this version onwards all stock levels will be allowed to go negative.  Before this point all stock levels were prevented from dropping below zero." & vbCrLf & vbCrLf & "If you know that this system patch has already been applied you should NOT apply it for a second time!  Do you wish to run this system patch now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub 'Do not run patch
        End If



        Try
            'loads a data adapter and populates the staock table (May not refresh correctly)
            sql = "SELECT * FROM stock" 'Select all
            da_stock = New OleDbDataAdapter(sql, con)
            If ds.Tables.Contains("stock") Then
                ds.Tables("stock").Clear()
            End If
            da_stock.Fill(ds, "stock")
            Dim cmdbuilder As New OleDbCommandBuilder(da_stock)


            For Each x As DataRow In ds.Tables("stock").Rows
                If x("item_stock_level") = -1 Then
                    x("item_stock_level") = 0 'Resets item stock to zero as now means no stock tracking
                    x("track_level") = False 'disables stock tracking for this item
                Else
                    x("track_level") = True 'enables stocktracking
                End If

            Next

            da_stock.Update(ds, "stock") 'updates the database with the new stock values

            MsgBox("Update patch applied successfully!", MsgBoxStyle.Information)


        Catch ex As Exception
            MsgBox("An error occurred during the update patch!  Please report this error to your support email address" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub

        End Try

        'Apply x4x to patch list now that update has been completed!

        con.Open()
        sql = "UPDATE version_info SET installed_patches = installed_patches & 'x4x' WHERE entry_id=1"
        cmd = New OleDbCommand(sql, con)
        cmd.ExecuteNonQuery()
        con.Close()

    End Sub


    Private Sub patch5()
        SplashScreen1.lab_action.Text = "Applying system patch (PATCH#5)..."
        Thread.Sleep(1000)
        ' 348 keys in each of five sets gives 348 × 5 = 1740.
        If MsgBox("DalvoRia needs to apply a system update patch (PATCH#5)" + vbCrLf + vbCrLf + "Patch Description" + vbCrLf + "---------------------" + vbCrLf + "This patch increases the number of user defined sales buttons by allowing the user to select from five different UD key sets." & vbCrLf & vbCrLf & "This increases the total number of available UD keys from 348 to 1740." & vbCrLf & vbCrLf & "If you know that this system patch has already been applied you should NOT apply it for a second time!  Do you wish to run this system patch now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub 'Do not run patch
        End If



        Try
            'loads a data adapter and populates the staock table (May not refresh correctly)
            sql = "SELECT * FROM stock" 'Select all
            da_stock = New OleDbDataAdapter(sql, con)
            If ds.Tables.Contains("stock") Then
                ds.Tables("stock").Rows.Clear()
            End If
            ' Columns are cleared as well, so the refill rebuilds the schema from the current
            ' stock table. That table may have been altered by update_epos_db since stock was
            ' first loaded, for example item_udkey widened to TEXT(255).
            If ds.Tables.Contains("stock") Then 'remove the table columns if it exists so it can be re-loaded
                ds.Tables("stock").Columns.Clear()
            End If
            da_stock.Fill(ds, "stock")
            Dim cmdbuilder As New OleDbCommandBuilder(da_stock)

            Dim details() As String

            For Each x As DataRow In ds.Tables("stock").Rows

                ' A value with no dot splits into one part, which is the test below for an
                ' unconverted key.
                details = Split(x("item_udkey"), ".") 'Splits UDkey into two halfs seperated by .
                'cycles through all items and sets the new key set entries for the UDKEY field
                If details.Length = 1 Then
                    If details(0) <> "-1" Then
                        x("item_udkey") = "1." & details(0) & "." & x("item_ud_index") & ".0"
                    End If
                End If


            Next

            da_stock.Update(ds, "stock") 'updates the database with the new key set values

            MsgBox("Update patch applied successfully!", MsgBoxStyle.Information)


        Catch ex As Exception
            MsgBox("An error occurred during the update patch!  Please report this error to your support email address" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub

        End Try

        'Apply x5x to patch list now that update has been completed!

        con.Open()
        sql = "UPDATE version_info SET installed_patches = installed_patches & 'x5x' WHERE entry_id=1"
        cmd = New OleDbCommand(sql, con)
        cmd.ExecuteNonQuery()
        con.Close()

    End Sub


    ''' <summary>
    ''' Runs the local EPOS update and then CheckPatches; the update must come first because patch4
    ''' needs track_level. Client terminals skip all of it; their database is the server's, checked
    ''' in CheckRemoteEPOS.
    ''' </summary>
    Private Sub CheckLocalEPOS()

        'LOCAL EPOS DATABASE VALIDATION -------------------------------------------------------------------------------------------

        'If in client mode abort the local database update process
        If ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then
            ' A client never runs the local update, so BETA_REV is raised here. Otherwise
            ' validate_db would keep seeing beta_revision above BETA_REV and rerun the settings
            ' update on every start.
            If beta_revision > 0 Then 'in the event we are running a slave terminal and a beta used the master DB
                If beta_revision > My.Settings.BETA_REV Then
                    terminal_screen.WriteSysLog("<DB> BETA_REV reset to current level (Client terminal).")
                    My.Settings.BETA_REV = beta_revision
                    My.Settings.Save()
                End If
            End If
            Exit Sub
        End If

        'change connection to local EPOS database
        con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " + terminal_screen.path + "\Database\epos-db.mdb"

        'Version 1.1.2 This is prior to the introduction of the db_version table
        'checks for version number in the version_info table. In any case where an error occurs with checking or reading the version number the database
        'is assumed to be an old version predating version 1.1.2   Old databases where all records are also intact are automatically updated as long as no user records are deleted.
        Try
            sql = "SELECT * FROM version_info" ' Select all
            da_version = New OleDbDataAdapter(sql, con)
            ' A failed read is taken to mean a database older than the version table. inform asks
            ' for consent, then a version table with db_version 0 is created, forcing the full
            ' update.
            da_version.Fill(ds, "version_info")

        Catch ex As Exception
            inform()
            create_new_version_table()
        End Try


        ' If a local database update is needed to bring it up to the version required by this release of software then an update is run here
        If ds.Tables("version_info").Rows(0)("db_version") <> update_version Then
            terminal_screen.WriteSysLog("<DB> Local EPOS DB update initiated (Main DB Version)")
            inform()
            update_epos_db()
            ' Reload so Rows(0) holds the new db_version and the installed_patches column that
            ' CheckPatches reads. Clear first, or Fill would append a second row behind the stale
            ' one.
            sql = "SELECT * FROM version_info" 'reload the version table
            da_version = New OleDbDataAdapter(sql, con)
            If ds.Tables.Contains("version_info") Then
                ds.Tables("version_info").Clear()
            End If
            da_version.Fill(ds, "version_info")
            'store the BETA_REV to the local settings so we don't get multiple updates for BETA releases as it won't change until final release is done
            My.Settings.BETA_REV = beta_revision
            My.Settings.Save()
        Else

            If beta_revision > 0 Then
                If beta_revision > My.Settings.BETA_REV Then
                    terminal_screen.WriteSysLog("<DB> Local EPOS DB update initiated (BETA Version)")
                    inform()
                    update_epos_db()
                    My.Settings.BETA_REV = beta_revision
                    My.Settings.Save()
                End If
            Else
                If My.Settings.BETA_REV > 0 Then
                    terminal_screen.WriteSysLog("<DB> Post BETA revision EPOS DB update initiated (Current: " & My.Settings.BETA_REV & " Required: " & beta_revision & ")")
                    inform()
                    update_epos_db()
                    My.Settings.BETA_REV = beta_revision
                    My.Settings.Save()
                End If
            End If
        End If

        'SYSTEM SPECIFIC DATABASE PATCH APPLIANCE (FIX CORRUPT DATA IN QUESTION DATABAASES)
        ' In some cases where a database fault has occured a system patch needs to be applied that has no effect on databases unaffected by the issue.
        ' This section ensures that these patches are applied to the correct databases as required.

        CheckPatches()

    End Sub

    ''' <summary>
    ''' For client terminals only. Points con at the server's epos-db.mdb, built from server_ip in
    ''' the settings row, and refuses to start unless the server's db_version equals update_version.
    ''' The client never updates the server database; the server terminal must be upgraded first.
    ''' </summary>
    Private Sub CheckRemoteEPOS()

        'If in client mode change connection string to remote 
        If ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then
            is_client = True
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & ds.Tables("settings").Rows(0)("server_ip") & "/Database/epos-db.mdb"
        Else
            Exit Sub 'leave the subroutine if in independent terminal mode (Remote database not in use)
        End If

        'Checks that the connection to the server can be made
        Try
            ' Opening and closing only tests that the server file can be reached. A failure goes
            ' to db_connect_error, which always ends the program.
            con.Open()
            con.Close()

        Catch
            db_connect_error() 'Handles connection errors
        End Try

        'Version 1.1.2 This is prior to the introduction of the db_version table
        'checks for version number in the version_info table. In any case where an error occurs with checking or reading the version number the database
        'is assumed to be an old version predating version 1.1.2   Old databases where all records are also intact are automatically updated as long as no user records are deleted.
        Try
            sql = "SELECT * FROM version_info" ' Select all
            da_version = New OleDbDataAdapter(sql, con)
            ' Clear so Rows(0) below is the server's row and not one left from an earlier fill.
            If ds.Tables.Contains("version_info") Then
                ds.Tables("version_info").Clear()
            End If
            da_version.Fill(ds, "version_info")

        Catch ex As Exception
            inform()
            create_new_version_table()
            If ds.Tables.Contains("version_info") = False OrElse ds.Tables("version_info").Rows.Count = 0 Then
                exception_message = ex.Message 'store exception message cause of fault
                db_connect_error()
            End If

        End Try

        ' Also string inequality, so a server on a newer version makes the client close as well.
        If ds.Tables("version_info").Rows(0)("db_version") <> update_version Then

            MsgBox("DalvoRia has detected that your network server is running an older database version. Please ensure that your server terminal is upgraded and then retry. " & vbCrLf & vbCrLf & _
                   "Current server database version: " & ds.Tables("version_info").Rows(0)("db_version") & vbCrLf & _
                   "                          Required version: " & update_version & vbCrLf & _
                   vbCrLf & "The application must now close.", MsgBoxStyle.Information)
            End 'exit program
        End If


    End Sub

    ''' <summary>
    ''' Runs each one-off data patch whose marker (x1x, x3x, x4x, x5x) is missing from
    ''' installed_patches, in that order. Each patch appends its own marker only after success. The
    ''' in-memory row is not reloaded, and each marker is tested once per run.
    ''' </summary>
    Private Sub CheckPatches()

        'TEST IF INSTALLED_PATCHES IS NULL AND THEREFORE WAS CREATED DURING THIS UPDATE SESSION (Local only)

        If IsDBNull(ds.Tables("version_info").Rows(0)("installed_patches")) = True Then
            If is_client = True Then
                MsgBox("A system patch is required for this version of DalvoRia to run.  This patch is not installed on your server. Please ensure that the server terminal is running the same software version and all patches have been applied.", MsgBoxStyle.Exclamation)
                End
            End If

            ' Null means installed_patches was added during this run, so no patch has been
            ' recorded. The "" is set in memory only, so InStr below has a string to search. The
            ' database value stays Null until the first marker is appended.
            ds.Tables("version_info").Rows(0)("installed_patches") = "" 'installed patches set to empty to begin
        End If


        'TEST IF x1x HAS BEEN APPLIED OR NOT AND APPLY PATCH IF NEEDED (SETS BIT x1x TO TRUE)

        If InStr(ds.Tables("version_info").Rows(0)("installed_patches"), "x1x") <= 0 Then
            If is_client = True Then
                MsgBox("A system patch is required for this version of DalvoRia to run.  This patch is not installed on your server. Please ensure that the server terminal is running the same software version and all patches have been applied.", MsgBoxStyle.Exclamation)
                End
            End If
            ' InStr counts positions from 1 and returns 0 when the marker is absent, so <= 0 means
            ' the patch is not recorded. The x on both sides keeps markers from matching each
            ' other: "x1x" is not found in "x3xx4x".
            patch1()
        End If

        'TEST IF x3x HAS BEEN APPLIED OR NOT AND APPLY PATCH IF NEEDED (SETS BIT x3x TO TRUE)

        If InStr(ds.Tables("version_info").Rows(0)("installed_patches"), "x3x") <= 0 Then
            If is_client = True Then
                MsgBox("A system patch is required for this version of DalvoRia to run.  This patch is not installed on your server. Please ensure that the server terminal is running the same software version and all patches have been applied.", MsgBoxStyle.Exclamation)
                End
            End If
            patch3()

        End If

        'TEST IF x4x HAS BEEN APPLIED OR NOT AND APPLY PATCH IF NEEDED (SETS BIT x4x TO TRUE)

        If InStr(ds.Tables("version_info").Rows(0)("installed_patches"), "x4x") <= 0 Then
            If is_client = True Then
                MsgBox("A system patch is required for this version of DalvoRia to run.  This patch is not installed on your server. Please ensure that the server terminal is running the same software version and all patches have been applied.", MsgBoxStyle.Exclamation)
                End
            End If
            patch4()

        End If

        'TEST IF x5x HAS BEEN APPLIED OR NOT AND APPLY PATCH IF NEEDED (SETS BIT x5x TO TRUE)

        If InStr(ds.Tables("version_info").Rows(0)("installed_patches"), "x5x") <= 0 Then
            If is_client = True Then
                MsgBox("A system patch is required for this version of DalvoRia to run.  This patch is not installed on your server. Please ensure that the server terminal is running the same software version and all patches have been applied.", MsgBoxStyle.Exclamation)
                End
            End If
            patch5()

        End If

    End Sub


End Module
