Imports System.Data.DataTable
Imports System.Data.OleDb
Imports System.IO

Public Class Form2

    ''' <summary>
    ''' A single connection shared by every handler. Adapters created later rely on it pointing at
    ''' epos-db.mdb, so any handler that switches it to settings.mdb has to switch it back.
    ''' </summary>
    Dim con As New OleDbConnection
    Dim sql As String
    Dim da_stock As OleDbDataAdapter
    Dim da_suppliers As OleDbDataAdapter
    Dim da_departments As OleDbDataAdapter
    Dim da_settings As OleDbDataAdapter
    Dim da_customers As OleDbDataAdapter
    Dim ds As New DataSet
    ''' <summary>
    ''' A form-level counter that the tax update, the import worker and the export worker all write
    ''' to.
    ''' </summary>
    Dim i As Integer
    Dim x As Integer
    Dim cmd As New OleDbCommand

    Private Sub btn_settings_browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_settings_browse.Click

        open_fd.Filter = "Database Files(*.mdb)|*.mdb"
        open_fd.ShowDialog()
        txt_settings_path.Text = open_fd.FileName

    End Sub

    Private Sub btn_system_browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_system_browse.Click

        open_fd.Filter = "Database Files(*.mdb)|*.mdb"
        open_fd.ShowDialog()
        txt_system_path.Text = open_fd.FileName

    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click

        Me.Close()

    End Sub

    Private Sub btn_settings_restore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_settings_restore.Click

        Try

            'Check that we have a valid path
            If String.IsNullOrEmpty(txt_settings_path.Text) Then

                MsgBox("Not a valid path!", MsgBoxStyle.Exclamation, "Database Backup Utility")
                GoTo over

            End If

            'Check that we have a .mdb file
            If InStr(txt_settings_path.Text, ".mdb") <= 0 Then

                MsgBox("Not a valid database file!", MsgBoxStyle.Exclamation, "Database Backup Utility")
                GoTo over

            End If

            ' Overwrites the live settings.mdb in place with the chosen file.
            File.Copy(txt_settings_path.Text, start_form.db_path & "\Database\settings.mdb", True)

            MsgBox("Settings database restored from " & txt_settings_path.Text, MsgBoxStyle.Information, "Database Backup Utility")

        Catch ex As Exception

            MsgBox("An error occured during the restore process" & vbCr & vbCr & ex.Message, MsgBoxStyle.Exclamation, "Database Backup Utility")

        End Try

        'Short-circuit if errors occured, if not we jump over this bit
over:

    End Sub

    Private Sub btn_system_restore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_system_restore.Click

        Try

            'Check that we have a valid path
            If String.IsNullOrEmpty(txt_system_path.Text) Then

                MsgBox("Not a valid path!", MsgBoxStyle.Exclamation, "Database Backup Utility")
                GoTo over

            End If

            'Check that we have a .mdb file
            If InStr(txt_system_path.Text, ".mdb") <= 0 Then

                MsgBox("Not a valid database file!", MsgBoxStyle.Exclamation, "Database Backup Utility")
                GoTo over

            End If

            ' Overwrites the live epos-db.mdb in place with the chosen file.
            File.Copy(txt_system_path.Text, start_form.db_path & "\Database\epos-db.mdb", True)

            MsgBox("System database restored from " & txt_system_path.Text, MsgBoxStyle.Information, "Database Backup Utility")

        Catch ex As Exception

            MsgBox("An error occured during the restore process" & vbCr & vbCr & ex.Message, MsgBoxStyle.Exclamation, "Database Backup Utility")

        End Try

        'Short-circuit if errors occured, if not we jump over this bit
over:

    End Sub

    Private Sub btn_backup_browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_backup_browse.Click

        fb_backup.ShowDialog()
        txt_backup_path.Text = fb_backup.SelectedPath

    End Sub

    Private Sub btn_backup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_backup.Click

        If String.IsNullOrEmpty(txt_backup_path.Text) Then

            MsgBox("Backup path must be completed!", MsgBoxStyle.Information, "Database Backup Utility")

        Else

            Try

                ' The system database is copied first. If that copy throws, the settings copy is
                ' not attempted.
                FileSystem.FileCopy(start_form.db_path & "\Database\epos-db.mdb", txt_backup_path.Text & "\BACKUP_epos-db.mdb")
                FileSystem.FileCopy(start_form.db_path & "\Database\settings.mdb", txt_backup_path.Text & "\BACKUP_settings.mdb")

                MsgBox("Database files copied to " & txt_backup_path.Text, MsgBoxStyle.Information, "Database Backup Utility")

            Catch ex As Exception

                MsgBox("An error occcured during the backup process!" & vbCr & vbCr & ex.Message, MsgBoxStyle.Exclamation, "Database Backup Utility")

            End Try

        End If

    End Sub

    Private Sub btn_create_file_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_create_file.Click

        'LOAD STOCK CSV
        Dim Response As String

        ' Check for the existence of the required files

        If File.Exists(start_form.prog_path & "\CSV\stock_db_import.csv") = True Then

            Response = MsgBox("stock_db_import.csv already exists!  Overwrite file?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "CSV Stock Export")

            If Response = MsgBoxResult.No Then

                Exit Sub

            End If

        End If

        ' The groups and the close button are disabled while a worker runs, because both workers
        ' share the form's dataset, adapter and counter. RunWorkerCompleted enables them again.
        DisableAll()
        ExportWorker.RunWorkerAsync()

    End Sub

    Private Sub btn_import_stock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_import_stock.Click

        ' The import deletes every stock record and writes the CSV contents in their place.
        DisableAll()
        ImportWorker.RunWorkerAsync()

    End Sub

    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim row As DataRow
        Dim r As DataRow
        Dim s As DataTable
        Dim t As DataTable

        p_bar.Value = 0

        'Set the tax rates to the current stock tax rates
        Try

            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & start_form.db_path & "\Database\settings.mdb"

            'Load in any vat_inclusive types
            sql = "SELECT till_vat_inclusive FROM settings"
            da_settings = New OleDbDataAdapter(sql, con)

            ' Rows are cleared before each Fill so a reload replaces the table's contents instead
            ' of appending to them.
            If ds.Tables.Contains("settings") = True Then
                ds.Tables("settings").Rows.Clear()
            End If

            da_settings.Fill(ds, "settings")

            ' settings was filled through the settings.mdb connection above. From here on the
            ' connection points at epos-db.mdb for every other table.
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & start_form.db_path & "\Database\epos-db.mdb"

            'Form data adapter for stock list
            sql = "SELECT * FROM stock"
            da_stock = New OleDbDataAdapter(sql, con)

            If ds.Tables.Contains("stock") = True Then
                ds.Tables("stock").Rows.Clear()
            End If

            da_stock.Fill(ds, "stock")

            'Form data adapter for supliers list
            sql = "SELECT * FROM suppliers"
            da_suppliers = New OleDbDataAdapter(sql, con)

            If ds.Tables.Contains("suppliers") = True Then
                ds.Tables("suppliers").Rows.Clear()
            End If

            da_suppliers.Fill(ds, "suppliers")

            'Form data adapter for departments list
            sql = "SELECT * FROM departments"
            da_departments = New OleDbDataAdapter(sql, con)

            If ds.Tables.Contains("departments") = True Then
                ds.Tables("departments").Rows.Clear()
            End If

            da_departments.Fill(ds, "departments")

            'Form data adapter for customer records
            sql = "SELECT * FROM customers ORDER BY customer_acc_number"
            da_customers = New OleDbDataAdapter(sql, con)

            If ds.Tables.Contains("customers") = True Then
                ds.Tables("customers").Rows.Clear()
            End If

            da_customers.Fill(ds, "customers")

        Catch

            MsgBox("An error occurred whilst trying to locate your database files!" & vbCrLf & vbCrLf & "Please ensure these are loaded correctly.", MsgBoxStyle.Information)
            Exit Sub

        End Try

        'Populate the old tax rate combo with the currently stocked tax rates
        cb_old_rate.Items.Clear()

        ' Each distinct rate found in stock becomes one entry. Contains compares the boxed values,
        ' so each rate appears once.
        For Each row In ds.Tables("stock").Rows

            'Make sure we don't have any duplicates
            If cb_old_rate.Items.Contains(row("item_tax_rate")) = False Then
                cb_old_rate.Items.Add(row("item_tax_rate"))
            End If

        Next

        'Check there are some rates already -> some may have been deleted
        If cb_old_rate.Items.Count > 0 Then
            cb_old_rate.SelectedIndex = 0

            'Set the new tax rate and the tax price adjust option to first options
            cb_new_rate.SelectedIndex = 0
            cb_price_adjust.SelectedIndex = 0
        End If

        'Populate the supplier filter combo
        t = New DataTable
        t.Columns.Add("id")
        t.Columns.Add("name")
        ' An empty id at index 0 stands for "no filter". The filters only apply when SelectedIndex
        ' is above 0.
        t.Rows.Add("", "All suppliers")

        For Each r In ds.Tables("suppliers").Rows
            t.Rows.Add(r("supplier_id"), r("supplier_name"))
        Next

        cb_supplier.DisplayMember = "name"
        cb_supplier.ValueMember = "id"
        cb_supplier.DataSource = t

        'Populate the department filter combo
        s = New DataTable
        s.Columns.Add("id")
        s.Columns.Add("name")
        s.Rows.Add("", "All departments")

        For Each r In ds.Tables("departments").Rows
            s.Rows.Add(r("department_id"), r("department_name"))
        Next

        cb_department.DisplayMember = "name"
        cb_department.ValueMember = "id"
        cb_department.DataSource = s

        'Populate the customer accounts list
        For Each r In ds.Tables("customers").Rows

            Dim item As New ListViewItem
            item.Text = r("customer_acc_number")

            If r("customer_business") Then

                item.SubItems.Add(r("customer_business_name"))

            Else

                item.SubItems.Add(r("customer_first_name") & " " & r("customer_surname"))

            End If

            lv_accounts.Items.Add(item)

        Next

    End Sub

    Private Sub btn_settings_force_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_settings_force.Click

        'Connect to the database and force update the settings db version until a successful update occurs
        Try

            ' The connection is pointed back at epos-db.mdb after the Try, whether or not this
            ' update succeeded.
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & start_form.db_path & "\Database\settings.mdb"
            sql = "UPDATE settings SET db_version = 1 WHERE settings_id = 1"
            con.Open()
            cmd = New OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()

            btn_settings_force.BackColor = Color.LightGreen

        Catch ex As Exception

            con.Close()
            MsgBox("An error occured accessing the database!" & vbCrLf & vbCrLf & ex.Message)

        End Try

        'Return the connection string to the main DB
        con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & start_form.db_path & "\Database\epos-db.mdb"

    End Sub

    Private Sub btn_epos_force_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_epos_force.Click

        'Connect to the database and force update the EPOS db version until a successful update occurs
        Try

            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & start_form.db_path & "\Database\epos-db.mdb"
            sql = "UPDATE version_info SET db_version = 1 WHERE entry_id = 1"
            con.Open()
            cmd = New OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            con.Close()

            btn_epos_force.BackColor = Color.LightGreen

        Catch ex As Exception

            con.Close()
            MsgBox("An error occured accessing the database!" & vbCrLf & vbCrLf & ex.Message)

        End Try

    End Sub

    Private Sub btn_update_rate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_update_rate.Click

        If IsNumeric(cb_old_rate.Text) And IsNumeric(cb_new_rate.Text) Then

            'Find all stock records with the selected rate and filter
            Dim sel_string As String
            Dim cs_row() As DataRow

            sel_string = "item_tax_rate=" & cb_old_rate.Text

            ' Index 0 is the "All suppliers" placeholder row, so the filter is added only for a
            ' real supplier.
            If cb_supplier.SelectedIndex > 0 Then
                sel_string = sel_string & " AND item_supplier=" & cb_supplier.SelectedValue
            End If

            If cb_department.SelectedIndex > 0 Then
                sel_string = sel_string & " AND item_department=" & cb_department.SelectedValue
            End If

            ' This is a DataTable.Select over the in-memory stock, not a database query. For
            ' example, old rate 17.5 with supplier 3 gives "item_tax_rate=17.5 AND
            ' item_supplier=3".
            cs_row = ds.Tables("stock").Select(sel_string)

            'Check that they want to change all of these
            If MsgBox("Change tax rate of " & cs_row.Length & " products with tax rate of " & cb_old_rate.Text & "% to new rate of " & cb_new_rate.Text & "%?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Tax Rate Updater") = MsgBoxResult.Yes Then

                'Disable the form
                DisableAll()

                'Start update process
                lab_tax_status.Text = "Starting update of tax rates. Please wait..."
                ' The whole update runs on the UI thread. DoEvents lets the status label and bar
                ' repaint between steps.
                Application.DoEvents()
                p_bar_tax.Maximum = cs_row.Length
                p_bar_tax.Step = 1
                p_bar_tax.Value = 0
                btn_close.Enabled = False
                Application.DoEvents()
                System.Threading.Thread.Sleep(1000)
                x = 0

                'Change rates for items as necessary
                Dim c_row As DataRow
                Dim row As DataRow
                Dim retail_excvat, retail_incvat As Decimal
                Dim rf_half, rf_thousandths, rf_hundredths, rfk_thousandths, rfk_hundredths, rfk_half As Integer

                ' Built before the loop so the adapter has an UPDATE command ready when the
                ' changed rows are written.
                Dim cb As New OleDbCommandBuilder(da_stock)

                For Each c_row In cs_row

                    ' Prices are recalculated only when row 0 of settings has till_vat_inclusive
                    ' set, and only for items with a retail price above 0. Otherwise only the rate
                    ' column changes. Option 0, "No price adjustments", matches no case below, so
                    ' it also changes the rate only.
                    If ds.Tables("settings").Rows(0)("till_vat_inclusive") Then

                        'Only do this if we have a retail price set that is >0
                        If c_row("item_retail") > 0 Then

                            'Adjust price if needeed
                            retail_excvat = c_row("item_retail") / (1 + (c_row("item_tax_rate") / 100))
                            ' Strips the old tax from the price, then applies the new rate,
                            ' rounded to two decimals through the "f" format. For example, 12.00
                            ' at 20% gives 12.00 / 1.2 = 10.00 before tax, and at a new rate of
                            ' 17.5% that becomes 11.75. This reads the row's old rate, so it must
                            ' run before the rate is overwritten at the end of the loop.
                            retail_incvat = CType(String.Format("{0:f}", retail_excvat * (1 + (CType(cb_new_rate.Text, Double) / 100))), Decimal)

                            'Depending on the option chosen, adjust price if necessary
                            Select Case cb_price_adjust.SelectedIndex

                                'Adjust exactly to reflect the tax rate change
                                Case 1
                                    c_row("item_retail") = retail_incvat

                                'Round UP to next 0.05
                                Case 2

                                    'Get the last digit from the end of the string
                                    rf_thousandths = CType(retail_incvat.ToString.Substring(retail_incvat.ToString.Length - 1, 1), Integer)
                                    rf_half = 0

                                    ' The last character of the two-decimal string is the pennies
                                    ' digit. For example, 12.37 gives 7, so 3 is added to reach
                                    ' 12.40, and 12.34 gives 4, so 1 is added to reach 12.35.
                                    ' Digits 0 and 5 leave the price unchanged.
                                    Select Case rf_thousandths
                                        Case 1, 2, 3, 4
                                            rf_half = 5 - rf_thousandths
                                        Case 6, 7, 8, 9
                                            rf_half = 10 - rf_thousandths
                                    End Select

                                    c_row("item_retail") = String.Format("{0:f}", CType(retail_incvat, Double) + rf_half / 100)

                                'Round DOWN to next 0.05
                                Case 3

                                    'Get the last digit from the end of the string
                                    rf_hundredths = CType(retail_incvat.ToString.Substring(retail_incvat.ToString.Length - 1, 1), Integer)
                                    rfk_hundredths = 0

                                    ' For example, 12.37 gives 7, so 2 is taken off to reach
                                    ' 12.35, and 12.34 gives 4, so it drops to 12.30. Digits 0 and
                                    ' 5 are already on a 0.05 step.
                                    Select Case rf_hundredths
                                        Case 1, 2, 3, 4
                                            rfk_hundredths = rf_hundredths
                                        Case 6, 7, 8, 9
                                            rfk_hundredths = rf_hundredths - 5
                                    End Select

                                    c_row("item_retail") = String.Format("{0:f}", CType(retail_incvat, Double) - rfk_hundredths / 100)

                                'Round UP to nearest 0.1
                                Case 4

                                    'Get the last digit from the end of the string
                                    rfk_thousandths = CType(retail_incvat.ToString.Substring(retail_incvat.ToString.Length - 1, 1), Integer)
                                    rfk_half = 0

                                    'If last digit of the retail is >0, then work out how much goes on
                                    If Not rfk_thousandths = 0 Then

                                        ' For example, 12.34 gives 4, so 6 is added to reach
                                        ' 12.40.
                                        rfk_half = 10 - rfk_thousandths

                                    End If

                                    c_row("item_retail") = String.Format("{0:f}", CType(retail_incvat, Double) + rfk_half / 100)

                                'Round DOWN to nearest 0.1
                                Case 5

                                    ' For example, 12.37 gives 7, which is taken off to reach
                                    ' 12.30. A trailing 0 leaves the price unchanged.
                                    rfk_thousandths = CType(retail_incvat.ToString.Substring(retail_incvat.ToString.Length - 1, 1), Integer)
                                    rfk_half = 0

                                    'If last digit of the retail is >0, then work out how much comes off
                                    If Not rfk_thousandths = 0 Then

                                        rfk_half = rfk_thousandths

                                    End If

                                    c_row("item_retail") = String.Format("{0:f}", CType(retail_incvat, Double) - rfk_half / 100)

                            End Select

                        End If

                    End If

                    'Finally change the tax rate
                    c_row("item_tax_rate") = CType(cb_new_rate.Text, Decimal)

                    'Step the counter up by 1 and update the stock item number
                    p_bar_tax.PerformStep()
                    lab_tax_status.Text = "Updating stock item " & c_row("item_id") & "."
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1)
                    x = x + 1

                Next

                ' All the changed rows are written by a single adapter Update after the loop.
                ' Nothing reaches the database until then.
                lab_tax_status.Text = "Writing to database. Please wait..."
                Application.DoEvents()

                'Update the database
                da_stock.Update(ds, "stock")

                EnableAll()
                lab_tax_status.Text = "Tax rate update complete!"
                MsgBox("Selected tax rate has been adjusted.", MsgBoxStyle.Information, "Tax Rate Updater")
                btn_close.Enabled = True
                ' The list is rebuilt from the in-memory table, which already holds the new rates,
                ' so the old rate disappears if no item still uses it.
                cb_old_rate.Items.Clear()

                For Each row In ds.Tables("stock").Rows

                    'Make sure we don't have any duplicates
                    If cb_old_rate.Items.Contains(row("item_tax_rate")) = False Then
                        cb_old_rate.Items.Add(row("item_tax_rate"))
                    End If

                Next

                'Check there are some rates already -> some may have been deleted
                If cb_old_rate.Items.Count > 0 Then
                    cb_old_rate.SelectedIndex = 0

                    'Set the new tax rate and the tax price adjust option to first options
                    cb_new_rate.SelectedIndex = 0
                    cb_price_adjust.SelectedIndex = 0

                    'Make sure we eset the filters to first options -> no filters needed
                    cb_department.SelectedIndex = 0
                    cb_supplier.SelectedIndex = 0

                End If

            End If

        Else

            MsgBox("Selected tax rates are not valid!", MsgBoxStyle.Exclamation, "Tax Rate Updater")

        End If

    End Sub

    Private Sub DisableAll()

        GroupBox3.Enabled = False
        GroupBox4.Enabled = False
        GroupBox6.Enabled = False
        GroupBox7.Enabled = False
        GroupBox9.Enabled = False
        btn_close.Enabled = False

    End Sub

    Private Sub EnableAll()

        GroupBox3.Enabled = True
        GroupBox4.Enabled = True
        GroupBox6.Enabled = True
        GroupBox7.Enabled = True
        GroupBox9.Enabled = True
        btn_close.Enabled = True

    End Sub

    Private Sub ImportWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles ImportWorker.DoWork

        '****************************
        'CSV STOCK DATA IMPORT
        '****************************

        Dim input() As String
        Dim stock_table As DataTable
        Dim new_row As DataRow
        Dim current_stock As DataTable
        Dim col_count As Integer
        Dim row As DataRow
        Dim percent As Integer

        'First update report to set all initial vals
        ImportWorker.ReportProgress(0, 0)
        ImportWorker.ReportProgress(1, "Starting stock data import...")
        System.Threading.Thread.Sleep(1000)

        'Init a data adapter for the stock table
        sql = "SELECT * FROM stock"
        da_stock = New OleDbDataAdapter(sql, con)

        'Fill a temp dataset to see if we have a valid import file and get column counts
        If ds.Tables.Contains("stock") = True Then
            ds.Tables("stock").Rows.Clear()
        End If

        da_stock.Fill(ds, "stock")

        'Copy the tables to a temp table so we can revert back later if needed
        current_stock = New DataTable
        ' The snapshot is taken before anything is deleted, so the original stock can be written
        ' back if inserting the imported rows fails.
        current_stock = ds.Tables("stock").Copy

        'Mark these rows as added so they can be written back if a restore is needed
        For Each row In current_stock.Rows
            ' SetAdded is what makes the snapshot usable for a restore. Merge keeps row states,
            ' and only Added rows produce INSERT statements when the adapter updates.
            row.SetAdded()
        Next

        ImportWorker.ReportProgress(0, 3)
        ImportWorker.ReportProgress(1, "Reading input file...")

        col_count = ds.Tables("stock").Columns.Count

        'Read the lines of the file into a string
        Try

            input = File.ReadAllLines(start_form.prog_path & "\CSV\stock_db_import.csv")

        Catch

            'Error handler, in case the .csv is still locked open by, e.g., Excel
            MsgBox("Error reading stock_db_import.csv. Please make sure it is not in use by another application.", MsgBoxStyle.Exclamation, "CSV Stock Import")
            Exit Sub

        End Try

        'Get percentage step up amount -> this is 50% of the total update duration
        percent = CType(input.Length / 50, Integer)
        If percent = 0 Then percent = 1

        'Check there is actually data to import
        ImportWorker.ReportProgress(0, 6)

        If input.Length < 2 Then

            ' Fewer than two lines means the file holds at most the header, so there is nothing to
            ' import and the existing stock is left as it is.
            MsgBox("No stock data found in .csv file!", MsgBoxStyle.Exclamation, "CSV Stock Import")
            Exit Sub

        Else

            'Create new temp table so we ONLY write to db if all lines went in OK
            stock_table = New DataTable
            ' Clone copies the schema only. Every CSV line is validated into this detached table,
            ' and the database is not touched until all lines have passed.
            stock_table = ds.Tables("stock").Clone

            'Loop through the rest of the rows and this will be our data
            'Loop points to the LAST item in the array
            Dim ln_count As Integer = 0

            ImportWorker.ReportProgress(10)

            For i = 1 To input.Length - 1

                Try


                    ' This is a plain split on every comma with no quote handling, so a value
                    ' containing a comma shifts the field count. A line must have exactly as many
                    ' fields as the stock table has columns, and any mismatch aborts the whole
                    ' import before anything is deleted.
                    Dim x() As String = Split(input(i), ",")

                    'Check the length of the data is correct
                    If Not x.Length = col_count Then

                        MsgBox("Wrong number of elements detected in CSV file at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub

                    End If

                    'Create a new row
                    new_row = stock_table.NewRow

                    'item_id: varchar(15) (Not Null)
                    If Not String.IsNullOrEmpty(x(0)) Then
                        If x(0).Length > 30 Then
                            MsgBox("'item_id' is too long at line number " & i + 1 & "! (Max 30 chars).", MsgBoxStyle.Exclamation)
                            Exit Sub
                        Else
                            new_row("item_id") = x(0)
                        End If
                    Else
                        MsgBox("'item_id' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_desc: varchar(50) (Not Null)
                    If Not String.IsNullOrEmpty(x(1)) Then
                        If x(1).Length > 100 Then
                            MsgBox("'item_description' is too long at line number " & i + 1 & "! (Max 100 chars).", MsgBoxStyle.Exclamation)
                            Exit Sub
                        Else
                            new_row("item_description") = x(1)
                        End If
                    Else
                        MsgBox("'item_description' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_cost_incvat: Money -> but always set to 0.00 by default
                    If IsNumeric(x(2)) Then
                        new_row("item_cost_incvat") = x(2)
                    Else
                        MsgBox("'item_cost_incvat' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_retail: Money (Not Null)
                    If IsNumeric(x(3)) Then
                        new_row("item_retail") = x(3)
                    Else
                        MsgBox("'item_retail' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_tax_rate: single (Not Null) -> must be in 0 to 100
                    If IsNumeric(x(4)) Then
                        If CType(x(4), Double) >= 0 And CType(x(4), Double) <= 100 Then
                            new_row("item_tax_rate") = x(4)
                        Else
                            MsgBox("'item_tax_rate' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    Else
                        MsgBox("'item_tax_rate' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_stock_level: integer (not Null)
                    If IsNumeric(x(5)) Then
                        new_row("item_stock_level") = x(5)
                    Else
                        MsgBox("'item_stock_level' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_supplier: integer (not Null)
                    If IsNumeric(x(6)) Then
                        new_row("item_supplier") = x(6)
                    Else
                        MsgBox("'item_supplier' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_reorder: integer (not Null)
                    If IsNumeric(x(7)) Then
                        new_row("item_reorder") = x(7)
                    Else
                        MsgBox("'item_reorder' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_high_level: integer (not Null)
                    If IsNumeric(x(8)) Then
                        new_row("item_high_level") = x(8)
                    Else
                        MsgBox("'item_high_level' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_promo_type: char(1) (Not Null)
                    If Not String.IsNullOrEmpty(x(9)) Then
                        new_row("item_promo_type") = x(9)
                    Else
                        MsgBox("'item_promo_type' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_promo_quantity: integer (Not Null)
                    If IsNumeric(x(10)) Then
                        new_row("item_promo_quantity") = x(10)
                    Else
                        MsgBox("'item_promo_quantity' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_promo_discount: single (Not Null)
                    If IsNumeric(x(11)) Then
                        new_row("item_promo_discount") = x(11)
                    Else
                        MsgBox("'item_promo_discount' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_box_code: VARCHAR(15) (Not NULL)
                    If Not String.IsNullOrEmpty(x(12)) Then
                        new_row("item_box_code") = x(12)
                    Else
                        MsgBox("'item_box_code' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_box_quantity: integer (not Null)
                    If IsNumeric(x(13)) Then
                        new_row("item_box_quantity") = x(13)
                    Else
                        MsgBox("'item_box_quantity' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_box_cost: Money (Not Null)
                    If IsNumeric(x(14)) Then
                        new_row("item_box_cost") = x(14)
                    Else
                        MsgBox("'item_box_cost' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_udkey: varchar(8) (Not Null)
                    If Not String.IsNullOrEmpty(x(15)) Then
                        new_row("item_udkey") = x(15)
                    Else
                        MsgBox("'item_udkey' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_ud_index: integer (Not Null)
                    If IsNumeric(x(16)) Then
                        new_row("item_ud_index") = x(16)
                    Else
                        MsgBox("'item_ud_index' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_supplier_code: varchar(50) (Not Null)
                    If Not String.IsNullOrEmpty(x(17)) Then
                        If x(17).Length > 50 Then
                            MsgBox("'item_supplier_code' is too long at line number " & i + 1 & "! (Max 50 chars).", MsgBoxStyle.Exclamation)
                            Exit Sub
                        Else
                            new_row("item_supplier_code") = x(17)
                        End If
                    Else
                        MsgBox("'item_supplier_code' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'price_half: MoneyType (Double)
                    If IsNumeric(x(18)) Then
                        new_row("price_half") = x(18)
                    Else
                        MsgBox("'price_half' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'price_double: MoneyType (Double)
                    If IsNumeric(x(19)) Then
                        new_row("price_double") = x(19)
                    Else
                        MsgBox("'price_double' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_barcode: VARCHAR(50) (Not Null)
                    If Not String.IsNullOrEmpty(x(20)) Then
                        If x(20).Length > 50 Then
                            MsgBox("'item_barcode' is too long at line number " & i + 1 & "! (Max 50 chars).", MsgBoxStyle.Exclamation)
                            Exit Sub
                        Else
                            new_row("item_barcode") = x(20)
                        End If
                    Else
                        MsgBox("'item_barcode' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    'item_department: integer (May or may not be present but will not prevent a stock item being added if invalid.)
                    'Use UDKey field as a guide
                    If x.Length > 21 Then
                        If IsNumeric(x(21)) Then
                            new_row("item_department") = x(21)
                        Else
                            MsgBox("'item_department' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    End If

                    'item_promo_group: integer (May or may not be present but will not prevent a stock item being added if invalid.)
                    'Use UDKey field as a guide
                    If x.Length > 22 Then
                        If IsNumeric(x(22)) Then
                            new_row("item_promo_group") = x(22)
                        Else
                            MsgBox("'item_promo_group' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    End If

                    'max_units_per_sale: integer (May or may not be present but will not prevent a stock item being added if invalid.)
                    'Use UDKey field as a guide
                    If x.Length > 23 Then
                        If IsNumeric(x(23)) Then
                            new_row("max_units_per_sale") = x(23)
                        Else
                            MsgBox("'max_units_per_sale' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    End If

                    'track_level: boolean (May or may not be present but will not prevent a stock item being added if invalid.)
                    'Use UDKey field as a guide
                    If x.Length > 24 Then
                        If Not String.IsNullOrEmpty(x(24)) Then
                            If CType(x(24), Boolean) Then
                                new_row("track_level") = True
                            Else
                                new_row("track_level") = False
                            End If
                        Else
                            MsgBox("'track_level' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    End If

                    'required_age: integer (May or may not be present but will not prevent a stock item being added if invalid.)
                    'Use UDKey field as a guide
                    If x.Length > 25 Then
                        If IsNumeric(x(25)) Then
                            new_row("required_age") = x(25)
                        Else
                            MsgBox("'required_age' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    End If

                    'refund_auth: boolean (May or may not be present but will not prevent a stock item being added if invalid.)
                    'Use UDKey field as a guide
                    If x.Length > 26 Then
                        If Not String.IsNullOrEmpty(x(26)) Then
                            If CType(x(26), Boolean) Then
                                new_row("refund_auth") = True
                            Else
                                new_row("refund_auth") = False
                            End If
                        Else
                            MsgBox("'refund_auth' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    End If

                    'text_note: boolean (May or may not be present but will not prevent a stock item being added if invalid.)
                    'Use UDKey field as a guide
                    If x.Length > 27 Then
                        If Not String.IsNullOrEmpty(x(27)) Then
                            If CType(x(27), Boolean) Then
                                new_row("text_note") = True
                            Else
                                new_row("text_note") = False
                            End If
                        Else
                            MsgBox("'text_note' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    End If

                    'storage_level: integer (May or may not be present but will not prevent a stock item being added if invalid.)
                    'Use UDKey field as a guide
                    If x.Length > 28 Then
                        If IsNumeric(x(28)) Then
                            new_row("storage_level") = x(28)
                        Else
                            MsgBox("'storage_level' is invalid at line number " & i + 1 & "!", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If
                    End If

                    'Write back row if we got here
                    stock_table.Rows.Add(new_row)

                    ' During parsing the bar runs from 10 up to about 60. The delete and write
                    ' steps then move it to 80 and 100.
                    ImportWorker.ReportProgress(0, 10 + (i / percent))
                    ImportWorker.ReportProgress(1, "Importing stock item " & new_row("item_id") & ".")
                    System.Threading.Thread.Sleep(1)

                Catch ex As Exception

                    MsgBox("An error whilst reading line " & i + 1 & " of the stock csv file! Please check the following error:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
                    Exit Sub

                End Try

            Next

            Dim emptyrow As DataRow

            'If we got here, input should have loaded with no errors.  Now to update db file
            'First delete all stock items
            ImportWorker.ReportProgress(1, "Deleting existing stock records.  Please wait...")

            ' Each command builder must exist before its Update so the adapter has DELETE and
            ' INSERT commands generated from the SELECT. Without one, Update throws on changed
            ' rows.
            Try

                'put in the empty commandbuilder for the table to allow us to update correctly
                Dim commandBuilder As New OleDbCommandBuilder(da_stock)

                'First delete all rows
                For Each emptyrow In ds.Tables("stock").Rows
                    ' Delete on loaded rows only marks them as Deleted, so For Each can enumerate
                    ' safely here. The records leave the database on the Update that follows.
                    emptyrow.Delete()
                Next

                da_stock.Update(ds, "stock")

            Catch ex As Exception

                MsgBox("An error occurred during the stock import function!" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "CSV Stock Import")
                Exit Sub

            End Try

            ImportWorker.ReportProgress(0, 80)
            ImportWorker.ReportProgress(1, "Writing new stock records.  Please wait...")

            'Write the new table in
            Try

                Dim commandBuilder2 As New OleDbCommandBuilder(da_stock)
                ' Merged rows keep their Added state, so this Update inserts every imported record
                ' into the now empty table.
                ds.Tables("stock").Merge(stock_table)
                da_stock.Update(ds, "stock")

                ImportWorker.ReportProgress(0, 100)
                ImportWorker.ReportProgress(1, "Stock record import complete!")
                MsgBox("Stock import complete!", MsgBoxStyle.Information, "CSV Stock Import")

            Catch ex As Exception

                MsgBox("An error occurred during the stock import function!" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Information, "CSV Stock Import")
                MsgBox("Your original stock database will now be restored...", MsgBoxStyle.Information, "CSV Stock Import")
                ImportWorker.ReportProgress(1, "Restoring original stock records.  Please wait...")

                'Reverse the process, delete the new records and restore from the temp table
                Dim commandBuilder3 As New OleDbCommandBuilder(da_stock)

                'First delete all rows
                For i = ds.Tables("stock").Rows.Count - 1 To 0 Step -1
                    ' Rows are deleted from the last index down. Rows merged in from the import
                    ' are still in the Added state, and Delete removes an Added row from the
                    ' collection outright, so counting upward would skip rows or run past the end.
                    ds.Tables("stock").Rows(i).Delete()
                Next

                'Write in the OLD records
                ds.Tables("stock").Merge(current_stock)
                ' The snapshot rows were marked Added when it was taken, so after the merge above
                ' this Update issues INSERTs that recreate the original stock records.
                da_stock.Update(ds, "stock")
                ImportWorker.ReportProgress(100)
                ImportWorker.ReportProgress(1, "Error during CSV file import!")
                MsgBox("Stock restore complete!", MsgBoxStyle.Information, "CSV Stock Import")

            End Try

        End If

    End Sub

    ''' <summary>
    ''' ProgressPercentage is used here as a message type, not a percentage. 0 sets the bar from
    ''' UserState, 1 sets the status label from UserState, and any other value is ignored.
    ''' </summary>
    Private Sub ImportWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles ImportWorker.ProgressChanged

        'Changes the label and progress bar on the main UI thread
        Select Case e.ProgressPercentage

            Case 0

                'Main progress bar update
                p_bar.Value = CType(e.UserState, Integer)

            Case 1

                'Update the text label
                lab_csv_status.Text = CType(e.UserState, String)

        End Select

    End Sub

    Private Sub ImportWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles ImportWorker.RunWorkerCompleted

        EnableAll()

        If e.Error IsNot Nothing Then
            MsgBox("An error occurred during the stock import function!" & vbCrLf & vbCrLf & e.Error.Message, MsgBoxStyle.Exclamation, "CSV Stock Import")
        End If

    End Sub

    Private Sub ExportWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles ExportWorker.DoWork

        Dim stock_amount As Integer
        Dim line_length As Integer
        Dim final_id As String
        Dim row1 As String
        Dim col As DataColumn
        Dim counter As Single
        Dim row2 As DataRow
        Dim col2 As DataColumn

        'Initialise the data adapter
        sql = "SELECT * FROM stock"
        da_stock = New OleDbDataAdapter(sql, con)

        'The amount of records required in CSV
        If ds.Tables.Contains("stock") = True Then
            ds.Tables("stock").Rows.Clear()
        End If

        da_stock.Fill(ds, "stock")

        'Get final row of stock table so we know where to stop
        stock_amount = ds.Tables("stock").Rows.Count
        line_length = ds.Tables("stock").Columns.Count
        final_id = 0

        If stock_amount > 0 Then
            ' The last row's item_id marks where the final line is written without a trailing line
            ' break.
            final_id = ds.Tables("stock").Rows(stock_amount - 1)("item_id")
        End If

        'Clear cb and label and write some kind of message
        ExportWorker.ReportProgress(0, 0)
        ExportWorker.ReportProgress(1, "Starting export of stock data...")
        System.Threading.Thread.Sleep(1000)

        'Create the new input file
        Try

            'Get the header row
            row1 = Nothing

            For Each col In ds.Tables("stock").Columns
                row1 = row1 & col.ColumnName

                If Not col.Ordinal = line_length - 1 Then
                    row1 = row1 & ","
                End If

            Next

            ' WriteAllText replaces any existing file with just the header. Every data line is
            ' then appended.
            File.WriteAllText(start_form.prog_path & "\CSV\stock_db_import.csv", row1 & vbCrLf)

            'Now we'll make in and out file streams and loop until all lines are outputted
            'Reset line counter
            i = 0

            If ds.Tables("stock").Rows.Count > 0 Then

                ' counter is the progress share of one row. For example, 200 rows gives 100 / 200
                ' = 0.5, so row 150 reports 75.
                counter = CType(100 / stock_amount, Single)

                For Each row2 In ds.Tables("stock").Rows

                    'Make sure coutner matches the loop
                    i = i + 1
                    row1 = ""

                    For Each col2 In ds.Tables("stock").Columns
                        ' Values are joined with bare commas and no quoting, which matches the
                        ' plain split used on import.
                        row1 = row1 & row2(col2.ColumnName)

                        If Not col2.Ordinal = line_length - 1 Then
                            row1 = row1 & ","
                        End If
                    Next

                    ' Every row except the one holding final_id gets a line break after it.
                    If Not row2("item_id") = final_id Then
                        File.AppendAllText(start_form.prog_path & "\CSV\stock_db_import.csv", row1 & vbCrLf)
                    Else
                        File.AppendAllText(start_form.prog_path & "\CSV\stock_db_import.csv", row1)
                    End If

                    'Update the progress to ensure the UI doesnt hang
                    ExportWorker.ReportProgress(0, i * counter)
                    ExportWorker.ReportProgress(1, "Exporting stock item " & row2("item_id") & ".")

                Next

            Else

                ExportWorker.ReportProgress(0, 100)
                ExportWorker.ReportProgress(1, "Stock export complete!")

            End If

        Catch ex As Exception

            MsgBox("An error occurred during the CSV file creation!" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "CSV Stock Export")
            ExportWorker.ReportProgress(0, 0)
            ExportWorker.ReportProgress(1, "Error during CSV export!")
            Exit Sub

        End Try

        ExportWorker.ReportProgress(1, "Stock export complete!")
        MsgBox("CSV file created successfully at " & vbCrLf & vbCrLf & start_form.prog_path & "\CSV\stock_db_import.csv", MsgBoxStyle.Information, "CSV Stock Export")

    End Sub

    ''' <summary>
    ''' Uses the same 0 and 1 message convention as the import worker's handler.
    ''' </summary>
    Private Sub ExportWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles ExportWorker.ProgressChanged

        'Changes the label and progress bar on the main UI thread
        Select Case e.ProgressPercentage

            Case 0

                'Main progress bar update
                p_bar.Value = CType(e.UserState, Integer)

            Case 1

                'Update the text label
                lab_csv_status.Text = CType(e.UserState, String)

        End Select

    End Sub

    Private Sub ExportWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles ExportWorker.RunWorkerCompleted

        EnableAll()

        If e.Error IsNot Nothing Then
            MsgBox("An error occurred during the CSV file creation!" & vbCrLf & vbCrLf & e.Error.Message, MsgBoxStyle.Exclamation, "CSV Stock Export")
        End If

    End Sub

    Private Sub cb_old_rate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_old_rate.SelectedIndexChanged

        CalculateApplying()

    End Sub

    Private Sub cb_supplier_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_supplier.SelectedIndexChanged

        CalculateApplying()

    End Sub

    Private Sub cb_department_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_department.SelectedIndexChanged

        CalculateApplying()

    End Sub

    Private Sub CalculateApplying()

        Dim number_of_rates As Integer = 0
        Dim row As DataRow

        ' Counts the stock rows the update button would change. It must apply the same supplier,
        ' department and rate filters as the Select string in btn_update_rate_Click.
        For Each row In ds.Tables("stock").Rows

            'Filters first
            If cb_supplier.SelectedIndex > 0 Then
                If row("item_supplier") <> cb_supplier.SelectedValue Then
                    GoTo jump
                End If
            End If

            If cb_department.SelectedIndex > 0 Then
                If row("item_department") <> cb_department.SelectedValue Then
                    GoTo jump
                End If
            End If

            If row("item_tax_rate") = cb_old_rate.Text Then

                number_of_rates = number_of_rates + 1

            End If

jump:
        Next

        'Make sure we have new label updated
        lab_applying.Text = number_of_rates

    End Sub

    Private Sub lv_accounts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_accounts.SelectedIndexChanged

        'This will make sure that only single selections can be made at any time
        If lv_accounts.SelectedItems.Count = 1 Then
            ' SelectedItems(0) is used by the save handler, so the save button is enabled only
            ' when exactly one account is selected.
            btn_save_account.Enabled = True
        Else
            btn_save_account.Enabled = False
        End If

    End Sub

    Private Sub btn_save_account_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save_account.Click

        Dim response As Integer

        'Check that a valid account reference has been written in
        If Not IsNumeric(txt_new_account.Text) Then

            MsgBox("New account number is invalid!  Account numbers should be integer numbers only.", MsgBoxStyle.Information)
            GoTo over

        End If

        'Check the account doesnt already exist
        Dim row As DataRow

        For Each row In ds.Tables("customers").Rows

            ' Duplicates are checked only against the customers loaded into this form, using VB's
            ' loose comparison of the stored number with the typed text.
            If row("customer_acc_number") = txt_new_account.Text Then

                MsgBox("Account number " & txt_new_account.Text & " already exists.  Please use a different account number", MsgBoxStyle.Information)
                GoTo over

            End If

        Next

        'Check that they want to change the account reference
        response = MsgBox("This operation will change account number " & lv_accounts.SelectedItems(0).Text & " to account number " & txt_new_account.Text & "." & vbCrLf & vbCrLf & "Do you wish to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)

        If response = MsgBoxResult.No Then

            GoTo over

        End If

        ' The button stays disabled until a new single selection is made in the reloaded list.
        btn_save_account.Enabled = False
        pb_accounts.Value = 20

        'Update the actual customer record
        Try

            lab_status_accounts.Text = "Updating customer account record..."
            Application.DoEvents()
            System.Threading.Thread.Sleep(1000)

            ' OleDb binds the ? placeholders by position, not by parameter name, so the order of
            ' the AddWithValue calls decides which value is the new number and which is the old.
            cmd = New OleDbCommand("UPDATE customers SET customer_acc_number = ? WHERE customer_acc_number = ?", con)
            cmd.Parameters.AddWithValue("@new_acc", CDbl(txt_new_account.Text))
            cmd.Parameters.AddWithValue("@old_acc", CDbl(lv_accounts.SelectedItems(0).Text))
            con.Open()
            cmd.ExecuteNonQuery()
            con.Close()

        Catch ex As Exception

            ' Closes the connection in case the failure happened after Open, so the next command
            ' can open it again.
            con.Close()
            MsgBox("The following error occured during the account number update.  The account number change will be rolled back." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            pb_accounts.Value = 0
            lab_status_accounts.Text = "Update failed!"

            Exit Sub

        End Try

        pb_accounts.Value = 50

        'Check for any old or current sales with that account and change them too
        Try

            lab_status_accounts.Text = "Updating existing account records..."
            Application.DoEvents()
            System.Threading.Thread.Sleep(1000)

            cmd = New OleDbCommand("UPDATE accounts SET customer_acc_number = ? WHERE customer_acc_number = ?", con)
            cmd.Parameters.AddWithValue("@new_acc", CDbl(txt_new_account.Text))
            cmd.Parameters.AddWithValue("@old_acc", CDbl(lv_accounts.SelectedItems(0).Text))
            con.Open()
            cmd.ExecuteNonQuery()
            con.Close()

        Catch ex As Exception

            con.Close()
            MsgBox("The following error occured during the account number update.  The account number change will be rolled back." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)

            'Now we roll back the customer record
            Try
                cmd = New OleDbCommand("UPDATE customers SET customer_acc_number = ? WHERE customer_acc_number = ?", con)
                ' The same statement with the parameter order swapped sets the customer record back
                ' from the new number to the old one.
                cmd.Parameters.AddWithValue("@old_acc", CDbl(lv_accounts.SelectedItems(0).Text))
                cmd.Parameters.AddWithValue("@new_acc", CDbl(txt_new_account.Text))
                con.Open()
                cmd.ExecuteNonQuery()
                con.Close()
            Catch ex2 As Exception
                con.Close()
                MsgBox("The account number change could not be rolled back.  Please check the customer and account records." & vbCrLf & vbCrLf & ex2.Message, MsgBoxStyle.Exclamation)
            End Try

            pb_accounts.Value = 0
            lab_status_accounts.Text = "Update failed!"

            Exit Sub

        End Try

        'Reform the customer list in this instance
        pb_accounts.Value = 75
        lab_status_accounts.Text = "Reloading account information..."
        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)

        sql = "SELECT * FROM customers ORDER BY customer_acc_number"
        ' Reloads from the database so the list shows the new number in its sorted position.
        da_customers = New OleDbDataAdapter(sql, con)

        If ds.Tables.Contains("customers") = True Then
            ds.Tables("customers").Rows.Clear()
        End If

        da_customers.Fill(ds, "customers")
        lv_accounts.Items.Clear()

        For Each row In ds.Tables("customers").Rows

            Dim item As New ListViewItem
            item.Text = row("customer_acc_number")

            If row("customer_business") Then

                item.SubItems.Add(row("customer_business_name"))

            Else

                item.SubItems.Add(row("customer_first_name") & " " & row("customer_surname"))

            End If

            lv_accounts.Items.Add(item)

        Next

        pb_accounts.Value = 100
        lab_status_accounts.Text = "Account update completed successfully!"

over:

    End Sub

End Class
