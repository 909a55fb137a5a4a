' Builds the report screen when the form loads. It first reads this terminal's settings database,
' then uses the settings row to decide whether the main stock and customer database is opened on a
' server share or locally, and fills the form's shared `ds` with the tables the reports use. From
' those tables it builds the supplier, customer, department and user pick lists, sets the date
' pickers to today and restores saved report options and print margins. While it loads, the text
' of `terminal_screen.btn_reports` shows progress as percentages, and it goes back to "Reports" at
' the end.
Imports System.Data.OleDb

Partial Public Class reports
    Inherits System.Windows.Forms.Form

    Private Sub reports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim supplier As DataRow
        Dim customer As DataRow
        Dim department As DataRow

        ' The UI thread is busy for the whole load, so `DoEvents` is called after each progress
        ' update to let the new button text repaint.
        terminal_screen.btn_reports.Text = "10%..."
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor

        terminal_screen.WriteSysLog("<RS> Report screen loading...")

        'Lets load in the BOs settings so things load quicker...
        con_settings.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\settings.mdb"

        terminal_screen.WriteSysLog("<RS> DBLOAD: ReportScreen.LocalSettings")

        sql = "SELECT * FROM settings"

        ' Later code reads `Rows(0)` of this table without checking it, so `settings` must hold at
        ' least one row or the load fails with an indexing exception.
        da_settings = New OleDbDataAdapter(sql, con_settings)
        da_settings.Fill(ds, "settings")

        ' This second adapter fills a separate table named `z` with only three columns, so it can
        ' work on them without touching the full settings table.
        sql = "SELECT settings_id, z_id, z_last_trans_id FROM settings"
        da_z = New OleDbDataAdapter(sql, con_settings)
        da_z.Fill(ds, "z")

        terminal_screen.btn_reports.Text = "30%..."
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor

        terminal_screen.WriteSysLog("<RS> DBLOAD: ReportScreen.MainSystemData")

        ' The settings must be filled before this point. When `terminal_mode` is 1, the database
        ' is opened at `//<server_ip>/Database/epos-db.mdb`; any other mode uses the copy under
        ' the local program path.
        If ds.Tables("settings").Rows(0).Item("terminal_mode") = 1 Then
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & ds.Tables("settings").Rows(0).Item("server_ip") & "/Database/epos-db.mdb"
        Else
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\epos-db.mdb"
        End If

        sql = "SELECT * FROM stock"
        da_stock = New OleDbDataAdapter(sql, con)
        ' When the connection is closed, `Fill` opens it and closes it again itself, so no
        ' explicit `Open` is needed for these queries.
        da_stock.Fill(ds, "stock")

        sql = "SELECT * FROM suppliers ORDER BY supplier_name"
        da_suppliers = New OleDbDataAdapter(sql, con)
        da_suppliers.Fill(ds, "suppliers")

        terminal_screen.btn_reports.Text = "50%..."
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor

        sql = "SELECT * FROM departments ORDER BY department_name"
        da_departments = New OleDbDataAdapter(sql, con)
        da_departments.Fill(ds, "departments")

        sql = "SELECT * FROM customers"
        da_customers = New OleDbDataAdapter(sql, con)
        da_customers.Fill(ds, "customers")

        sql = "SELECT * FROM smtp_settings"
        da_smtp = New OleDbDataAdapter(sql, con)
        da_smtp.Fill(ds, "settings_smtp")

        sql = "SELECT * FROM z_image"

        da_z_image = New OleDbDataAdapter(sql, con)
        da_z_image.Fill(ds, "z_image")

        terminal_screen.btn_reports.Text = "80%..."
        Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor

        ' Key 0 stands for "All Suppliers". `Dictionary.Add` throws if a real `supplier_id` is 0
        ' or appears twice.
        Dim supplier_items As New System.Collections.Generic.Dictionary(Of Integer, String)

        supplier_items.Add(0, "All Suppliers")

        'Suppliers...
        For Each supplier In ds.Tables("suppliers").Rows

            supplier_items.Add(CInt(supplier.Item("supplier_id")), CStr(supplier.Item("supplier_name")))

        Next

        Dim customer_items As New System.Collections.Generic.Dictionary(Of Integer, String)

        customer_items.Add(0, "All Customers")

        'Customers
        For Each customer In ds.Tables("customers").Rows

            ' Business accounts are shown as "account - business name" and others as "account -
            ' first surname". For example, account C12 for Ann Lee becomes "C12 - Ann Lee".
            If customer.Item("customer_business") = True Then
                customer_items.Add(CInt(customer.Item("customer_id")), customer.Item("customer_acc_number") & " - " & customer.Item("customer_business_name"))
            Else
                customer_items.Add(CInt(customer.Item("customer_id")), customer.Item("customer_acc_number") & " - " & customer.Item("customer_first_name") & " " & customer.Item("customer_surname"))
            End If

        Next

        ' Each combo box gets its own `BindingSource` over the shared dictionary, so changing the
        ' selection in one list does not move the others.
        cb_suppliers.DataSource = New BindingSource(supplier_items, Nothing)
        cb_suppliers.DisplayMember = "Value"
        cb_suppliers.ValueMember = "Key"

        cb_supplier_stats.DataSource = New BindingSource(supplier_items, Nothing)
        cb_supplier_stats.DisplayMember = "Value"
        cb_supplier_stats.ValueMember = "Key"

        cb_supplier_stock.DataSource = New BindingSource(supplier_items, Nothing)
        cb_supplier_stock.DisplayMember = "Value"
        cb_supplier_stock.ValueMember = "Key"

        cb_customer.DataSource = New BindingSource(customer_items, Nothing)
        cb_customer.DisplayMember = "Value"
        cb_customer.ValueMember = "Key"

        cb_stats_customer.DataSource = New BindingSource(customer_items, Nothing)
        cb_stats_customer.DisplayMember = "Value"
        cb_stats_customer.ValueMember = "Key"

        'Until & To Dates with no time in them....
        till_date_from.CustomFormat = Application.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & Application.CurrentCulture.DateTimeFormat.ShortTimePattern
        ' Each range starts at midnight today and ends at midnight tomorrow, one full day. The
        ' custom format still shows the time so the user can narrow the range by hour.
        till_date_from.Value = Now.Date

        till_date_to.CustomFormat = Application.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & Application.CurrentCulture.DateTimeFormat.ShortTimePattern
        till_date_to.Value = DateAdd(DateInterval.Day, 1, Now.Date)

        stats_from.CustomFormat = Application.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & Application.CurrentCulture.DateTimeFormat.ShortTimePattern
        stats_from.Value = Now.Date

        stats_to.CustomFormat = Application.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & Application.CurrentCulture.DateTimeFormat.ShortTimePattern
        stats_to.Value = DateAdd(DateInterval.Day, 1, Now.Date)

        dept_from.CustomFormat = Application.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & Application.CurrentCulture.DateTimeFormat.ShortTimePattern
        dept_from.Value = Now.Date

        dept_to.CustomFormat = Application.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & Application.CurrentCulture.DateTimeFormat.ShortTimePattern
        dept_to.Value = DateAdd(DateInterval.Day, 1, Now.Date)

        ' These indexes assume the designer already filled the lists; `cb_item_count` starts on
        ' its fifth entry.
        cb_report_type.SelectedIndex = 0
        cb_dept_report_type.SelectedIndex = 0

        cb_item_count.SelectedIndex = 4

        'Ensure that when we load, it shows a sort of nice "to full" order option
        'As opposed to 1 item.
        cb_restock.SelectedIndex = cb_restock.FindStringExact("To Full Inventory")
        ' Each control in `designer_places` is moved back to the location paired with it, before
        ' the form is maximised.
        For Each place In designer_places
            place.Key.Location = place.Value
        Next
        Me.WindowState = FormWindowState.Maximized

        ' The print, preview, export and receipt buttons start disabled, and nothing in this
        ' method enables them.
        btn_print_receipt.Enabled = False
        btn_print.Enabled = False
        btn_preview.Enabled = False
        btn_export.Enabled = False

        ' "All Users" takes index 0, so the user at list index n is row n-1 of the users table.
        cb_show_users.Items.Add("All Users")

        'Load in the users so we can show per user stats
        For Each user As DataRow In terminal_screen.ds.Tables("users").Rows
            cb_show_users.Items.Add(user.Item("user_display_name"))
        Next

        cb_show_users.SelectedIndex = 0

        check_our_code.Checked = My.Settings.reports_local_code
        check_supplier_code.Checked = My.Settings.reports_supplier_code

        check_reorder_only.Checked = My.Settings.reports_required_only
        check_show_warehouse.Checked = My.Settings.reports_stock_show_warehouse

        check_customer_name.Checked = My.Settings.reports_sales_show_customer
        check_user_name.Checked = My.Settings.reports_sales_show_username
        check_nosale.Checked = My.Settings.reports_sales_show_nosale
        check_vat_breakdown.Checked = My.Settings.reports_sales_vat_detail
        check_payment_totals.Checked = My.Settings.reports_sales_pay_detail

        ' A `Department` with ID -1 means every department. The same object goes at the top of
        ' both department lists.
        Dim dept As New Department

        dept.ID = -1
        dept.Name = "All Departments"

        cb_department.Items.Add(dept)
        cb_stocklist_department.Items.Add(dept)

        'Load in the departments for us...
        For Each department In ds.Tables("departments").Rows

            dept = New Department
            dept.ID = CInt(department.Item("department_id"))
            dept.Name = CStr(department.Item("department_name"))

            cb_department.Items.Add(dept)
            cb_stocklist_department.Items.Add(dept)

        Next

        ' Index 0 is the ID -1 entry, so both lists start on "All Departments".
        cb_department.SelectedIndex = 0
        cb_stocklist_department.SelectedIndex = 0

        'Was it selected or not?
        If Not ds.Tables("settings").Rows(0).Item("custom_field_name_1") = "-1" Then
            check_custom_1.Text = "Show " & ds.Tables("settings").Rows(0).Item("custom_field_name_1")
            check_custom_1.Visible = True
            check_custom_1.Checked = My.Settings.reports_sales_show_custom_1
        End If

        If Not ds.Tables("settings").Rows(0).Item("custom_field_name_2") = "-1" Then
            check_custom_2.Text = "Show " & ds.Tables("settings").Rows(0).Item("custom_field_name_2")
            check_custom_2.Visible = True
            check_custom_2.Checked = My.Settings.reports_sales_show_custom_2
        End If

        If Not ds.Tables("settings").Rows(0).Item("custom_field_name_3") = "-1" Then
            check_custom_3.Text = "Show " & ds.Tables("settings").Rows(0).Item("custom_field_name_3")
            check_custom_3.Visible = True
            ' Unlike the first two custom fields, this saved setting is passed through `CBool`
            ' before it is assigned.
            check_custom_3.Checked = CBool(My.Settings.reports_sales_show_custom_3)
        End If

        cb_terminal.SelectedIndex = 0

        ' The saved margins are the page setup dialog's values, scaled by 2.5463 as page setup
        ' does, since PrintPage divides by 2.54. Int floors before conversion.
        PrintDocument.DefaultPageSettings.Margins.Left = Convert.ToInt32(Int(My.Settings.reports_margin_left * 2.5463))
        PrintDocument.DefaultPageSettings.Margins.Right = Convert.ToInt32(Int(My.Settings.reports_margin_right * 2.5463))
        PrintDocument.DefaultPageSettings.Margins.Top = Convert.ToInt32(Int(My.Settings.reports_margin_top * 2.5463))
        PrintDocument.DefaultPageSettings.Margins.Bottom = Convert.ToInt32(Int(My.Settings.reports_margin_bottom * 2.5463))

        ' The button text and cursor are restored last, and a final `DoEvents` lets them repaint
        ' before the form shows.
        terminal_screen.btn_reports.Text = "Reports"
        Cursor.Current = Cursors.Default
        Application.DoEvents()

    End Sub
End Class
