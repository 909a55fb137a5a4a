Imports System.Data.OleDb
Imports System.Text.RegularExpressions

''' <summary>
''' The stock manager and system settings. Callers use the default instance: delivery, measures and
''' UDLayout read ds, da_stock and selected_stock, and the till presets txt_code and txt_barcode for
''' a new item before ShowDialog.
''' </summary>
Public Class admin_screen

    ''' <summary>
    ''' Holds the settings tables and "stock" for this form and for the dialogs that read it. Each
    ''' load empties and refills these tables but never replaces them, so grids and combos bound
    ''' once keep working.
    ''' </summary>
    Friend ds As New DataSet
    ''' <summary>
    ''' Rebuilt by every load_data. Each stock save or delete attaches a command builder to it
    ''' before calling Update.
    ''' </summary>
    Friend da_stock As OleDbDataAdapter
    ''' <summary>
    ''' (0) is the item open in the editor, a row of ds "stock" (detached while a new item is unsaved).
    ''' </summary>
    Friend selected_stock As DataRow()
    ''' <summary>
    ''' Points at the server's epos-db.mdb when terminal_mode is 1, and at the local copy otherwise.
    ''' It is reset on each load.
    ''' </summary>
    Dim con As New OleDbConnection
    ''' <summary>
    ''' Always the local settings.mdb, which feeds only the "settings" table.
    ''' </summary>
    Dim con_settings As New OleDbConnection
    ''' <summary>
    ''' The settings pages, table name to adapter, all saved by Save Settings.
    ''' </summary>
    Dim adapters As New Dictionary(Of String, OleDbDataAdapter)

    ''' <summary>
    ''' The databases are chosen from terminal_screen's settings row, not from this form's ds.
    ''' </summary>
    Friend Sub load_data()
        con_settings.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\settings.mdb"
        If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & terminal_screen.ds.Tables("settings").Rows(0)("server_ip") & "/Database/epos-db.mdb"
        Else
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\epos-db.mdb"
        End If
        ' The open item's row is about to be cleared from its table, so the reference to it is
        ' dropped as well.
        selected_stock = Nothing
        ' Fill appends to an existing table, so each table is emptied first to avoid a second copy
        ' of every row.
        For Each t As DataTable In ds.Tables
            t.Clear()
        Next
        ' The adapters are recreated against the current connections. Each table name maps to the
        ' adapter that both fills it here and saves it in save_table.
        adapters.Clear()
        adapters.Add("settings", New OleDbDataAdapter("SELECT * FROM settings", con_settings))
        For Each t As String In New String() {"smtp_settings", "suppliers", "departments", "users", "ud_settings", "hq_settings", "sync_settings"}
            adapters.Add(t, New OleDbDataAdapter("SELECT * FROM " & t, con))
        Next
        For Each pair As KeyValuePair(Of String, OleDbDataAdapter) In adapters
            pair.Value.Fill(ds, pair.Key)
        Next
        da_stock = New OleDbDataAdapter("SELECT * FROM stock", con)
        da_stock.Fill(ds, "stock")

        ' Binding happens only on the first load. Later loads refill the same DataTable objects,
        ' which the bound controls already follow.
        If IsNothing(grid_stock.DataSource) Then
            grid_stock.DataSource = New DataView(ds.Tables("stock"))
            grid_company.DataSource = ds.Tables("settings")
            grid_general.DataSource = ds.Tables("settings")
            grid_hardware.DataSource = ds.Tables("settings")
            grid_smtp.DataSource = ds.Tables("smtp_settings")
            grid_suppliers.DataSource = ds.Tables("suppliers")
            grid_departments.DataSource = ds.Tables("departments")
            grid_users.DataSource = ds.Tables("users")
            grid_ud.DataSource = ds.Tables("ud_settings")
            grid_hq.DataSource = ds.Tables("hq_settings")
            grid_sync.DataSource = ds.Tables("sync_settings")
            ' The settings pages hold one row each.
            For Each g As DataGridView In New DataGridView() {grid_company, grid_general, grid_hardware, grid_smtp, grid_hq, grid_sync}
                g.AllowUserToAddRows = False
            Next
            ' Views of their own: a combo and its list's grid would otherwise move each other's row.
            cb_department.DataSource = New DataView(ds.Tables("departments"))
            cb_department.DisplayMember = "department_name"
            cb_department.ValueMember = "department_id"
            cb_supplier.DataSource = New DataView(ds.Tables("suppliers"))
            cb_supplier.DisplayMember = "supplier_name"
            cb_supplier.ValueMember = "supplier_id"
            ' Unlike the two combos above, this one binds to the table itself, so it shares
            ' grid_ud's current row.
            cb_ud_set.DataSource = ds.Tables("ud_settings")
            cb_ud_set.DisplayMember = "ud_set_name"
            cb_ud_set.ValueMember = "ud_set_id"
        End If
    End Sub

    ''' <summary>
    ''' Each showing reloads the data. A stock code preset by the till opens that item, or a new item
    ''' keeping the preset code and barcode.
    ''' </summary>
    Private Sub admin_screen_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' VisibleChanged also fires when the form hides, and only showing it reloads the data.
        If Not Visible Then Exit Sub
        Try
            load_data()
        Catch ex As Exception
            MsgBox("Error loading the system data!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            ' A failed load stops here, so a preset code is never looked up against empty or
            ' partial tables.
            Exit Sub
        End Try
        If Not String.IsNullOrEmpty(txt_code.Text) Then
            ' Exactly one item_id match opens that item. No match, or more than one, starts a new
            ' item that keeps the preset code and barcode. Quote doubling keeps a code such as
            ' ab'c valid inside the filter.
            If ds.Tables("stock").Select("item_id='" & txt_code.Text.Replace("'", "''") & "'").Length = 1 Then
                scanned()
            Else
                new_item()
            End If
        End If
    End Sub

    Private Sub admin_screen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The default instance keeps its boxes between showings. Clearing the presets here stops
        ' the next showing from reopening this item.
        txt_code.Clear()
        txt_barcode.Clear()
        clear_item()
    End Sub

    Private Sub btn_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exit.Click
        Me.Close()
    End Sub

#Region "Stock editor"

    ''' <summary>
    ''' Finds txt_code as a stock code, or else as a barcode, and opens it in the editor.
    ''' </summary>
    Public Sub scanned()
        ' Stock codes take priority, and the barcode lookup runs only when item_id gives no single
        ' match. Example: "5012" with no item_id match but one row whose item_barcode is "5012"
        ' opens that row.
        Dim found() As DataRow = ds.Tables("stock").Select("item_id='" & txt_code.Text.Replace("'", "''") & "'")
        If found.Length <> 1 Then found = ds.Tables("stock").Select("item_barcode='" & txt_code.Text.Replace("'", "''") & "'")
        If found.Length = 1 Then
            ' The table's own row is kept, so the save writes the editor's values straight into ds
            ' "stock".
            selected_stock = found
            show_item()
        Else
            ' Two rows sharing a barcode also end up here.
            MsgBox("No stock item found for this code!", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub txt_code_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_code.KeyPress
        If e.KeyChar = Chr(13) Then
            ' Handled stops the Enter key from reaching the box after it triggers the lookup.
            e.Handled = True
            scanned()
        End If
    End Sub

    Private Sub grid_stock_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_stock.CellClick
        ' RowIndex -1 is the header row.
        If e.RowIndex > -1 Then
            ' The clicked row's code goes into txt_code, so scanned finds it exactly as it finds a
            ' typed code.
            txt_code.Text = grid_stock.Rows(e.RowIndex).Cells("item_id").Value
            scanned()
        End If
    End Sub

    Private Sub txt_find_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_find.TextChanged
        ' Quotes are doubled, and * and [ are removed, because RowFilter LIKE reads them as a
        ' string delimiter, a wildcard and a bracket. Example: "cola" keeps rows whose
        ' description, code or barcode contains cola.
        Dim find As String = txt_find.Text.Replace("'", "''").Replace("*", "").Replace("[", "")
        ' item_id is converted to text so that LIKE can match part of a numeric code.
        CType(grid_stock.DataSource, DataView).RowFilter = "item_description LIKE '*" & find & "*' OR Convert(item_id, 'System.String') LIKE '*" & find & "*' OR item_barcode LIKE '*" & find & "*'"
    End Sub

    ''' <summary>
    ''' "-1" (and NULL) mark an empty value and are shown as an empty box.
    ''' </summary>
    Private Function shown(ByVal value As Object) As String
        ' Example: an item_department of "-1" or -1 gives "", and 12 gives "12".
        If IsDBNull(value) OrElse CStr(value) = "-1" Then Return ""
        Return CStr(value)
    End Function

    Private Sub show_item()
        ' selected_stock must be set before this runs, and every box is filled from that one row.
        Dim r As DataRow = selected_stock(0)
        txt_code.Text = shown(r("item_id"))
        txt_barcode.Text = shown(r("item_barcode"))
        txt_description.Text = shown(r("item_description"))
        txt_tax_rate.Text = shown(r("item_tax_rate"))
        ' item_retail holds the price as the till sells it: inclusive of tax when till_vat_inclusive.
        txt_price.Clear()
        txt_retail.Clear()
        ' Only one of the two price boxes is filled from item_retail. Its Validated handler then
        ' computes the other from the tax rate already placed in txt_tax_rate above.
        If shown(r("item_retail")) <> "" Then
            If terminal_screen.ds.Tables("settings").Rows(0)("till_vat_inclusive") = True Then
                txt_retail.Text = String.Format("{0:f}", r("item_retail"))
                txt_retail_Validated(Nothing, Nothing)
            Else
                txt_price.Text = String.Format("{0:f}", r("item_retail"))
                txt_price_Validated(Nothing, Nothing)
            End If
        End If
        txt_cost.Text = shown(r("item_cost_incvat"))
        ' SelectedValue matches by type: item_department is a SMALLINT, department_id is not.
        If shown(r("item_department")) = "" Then select_none(cb_department) Else cb_department.SelectedValue = CInt(r("item_department"))
        If shown(r("item_supplier")) = "" Then select_none(cb_supplier) Else cb_supplier.SelectedValue = r("item_supplier")
        txt_supplier_code.Text = shown(r("item_supplier_code"))
        check_track_level.Checked = (r("track_level") = True)
        txt_stock_level.Text = shown(r("item_stock_level"))
        txt_reorder.Text = shown(r("item_reorder"))
        txt_high_level.Text = shown(r("item_high_level"))
        txt_box_code.Text = shown(r("item_box_code"))
        txt_box_quantity.Text = shown(r("item_box_quantity"))
    End Sub

    Private Sub clear_item()
        ' With selected_stock empty, save, delete, measures and key assignment refuse to act until
        ' an item is opened.
        selected_stock = Nothing
        ' txt_code and txt_barcode are left alone so that new_item can keep the till's presets.
        ' Callers clear them when needed.
        For Each t As TextBox In New TextBox() {txt_description, txt_price, txt_retail, txt_tax_rate, txt_cost, txt_supplier_code, txt_stock_level, txt_reorder, txt_high_level, txt_box_code, txt_box_quantity}
            t.Clear()
        Next
        select_none(cb_department)
        select_none(cb_supplier)
        check_track_level.Checked = False
    End Sub

    ''' <summary>
    ''' Under Mono a bound combo set to -1 from another row first lands on row 0, so -1 is set twice.
    ''' </summary>
    Private Shared Sub select_none(ByVal cb As ComboBox)
        cb.SelectedIndex = -1
        cb.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Opens an unsaved item, keeping the code and barcode boxes (preset by the till). Every column
    ''' starts at the "no value" marker the rest of the program reads: "-1", -1, False; levels 0.
    ''' </summary>
    Private Sub new_item()
        ' clear_item also empties selected_stock, which is replaced by the new row below.
        clear_item()
        ' NewRow gives a detached row. It joins the table only when Save adds it, and Delete
        ' ignores it until then.
        Dim r As DataRow = ds.Tables("stock").NewRow
        For Each c As DataColumn In ds.Tables("stock").Columns
            ' AutoIncrement columns are left for the table to number.
            If Not c.AutoIncrement Then
                Select Case Type.GetTypeCode(c.DataType)
                    Case TypeCode.Boolean : r(c) = False
                    Case TypeCode.String : r(c) = "-1"
                    Case TypeCode.DateTime : r(c) = Now
                    Case Else : r(c) = -1
                End Select
            End If
        Next
        ' Stock level, storage level and tax rate replace the -1 marker with 0, which matches what
        ' Save writes for those boxes when empty. storage_level is set only where the table has
        ' that column.
        r("item_stock_level") = 0
        If r.Table.Columns.Contains("storage_level") Then r("storage_level") = 0
        r("item_tax_rate") = 0
        selected_stock = New DataRow() {r}
        txt_description.Focus()
    End Sub

    Private Sub btn_new_item_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_new_item.Click
        ' Unlike the till's path, this button starts from empty code and barcode boxes.
        txt_code.Clear()
        txt_barcode.Clear()
        new_item()
    End Sub

    Private Sub txt_price_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_price.Validated
        ' The price is treated as net and grossed up by the tax rate. Example: price 10 at rate 20
        ' gives retail 12.00. An empty or non-numeric rate counts as 0 through Val, so retail then
        ' equals price.
        If IsNumeric(txt_price.Text) Then txt_retail.Text = String.Format("{0:f}", txt_price.Text * (1 + Val(txt_tax_rate.Text) / 100))
    End Sub

    Private Sub txt_retail_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_retail.Validated
        ' This reverses the price handler. Example: retail 12 at rate 20 gives price 10.00.
        If IsNumeric(txt_retail.Text) Then txt_price.Text = String.Format("{0:f}", txt_retail.Text / (1 + Val(txt_tax_rate.Text) / 100))
    End Sub

    ''' <summary>
    ''' Copies the editor fields into selected_stock(0) and saves it. The extended data columns
    ''' (measures) and item_udkey are left as they are in the row.
    ''' </summary>
    Private Sub btn_save_item_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save_item.Click
        ' A code is required even for an existing item, because txt_code becomes item_id below.
        If IsNothing(selected_stock) OrElse String.IsNullOrEmpty(txt_code.Text) Then
            MsgBox("No stock item open or no stock code entered!", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim r As DataRow = selected_stock(0)
        ' Codes and barcodes must be unique across the other live rows. The open row and rows
        ' marked for deletion are skipped, and the comparison is by text, so code 12 matches "12".
        For Each row As DataRow In ds.Tables("stock").Rows
            If row IsNot r AndAlso row.RowState <> DataRowState.Deleted Then
                If row("item_id").ToString = txt_code.Text Then
                    MsgBox("Stock code " & txt_code.Text & " is already in use!", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                ' An empty barcode is stored as "-1" and is not checked, so any number of items
                ' can have no barcode.
                If txt_barcode.Text <> "" And row("item_barcode").ToString = txt_barcode.Text Then
                    MsgBox("Item ID " & row("item_id") & " already has this barcode! Stock items must have unique barcodes.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If
        Next
        ' item_retail is read from the box chosen by the same till_vat_inclusive test as
        ' show_item, so the stored value round-trips. Example: on a VAT-inclusive till, 12.00 in
        ' the retail box is stored, not the net price.
        Dim price_box As TextBox = If(terminal_screen.ds.Tables("settings").Rows(0)("till_vat_inclusive") = True, txt_retail, txt_price)
        ' Empty boxes are allowed and become the markers below. The department and supplier combos
        ' need no numeric check.
        For Each t As TextBox In New TextBox() {price_box, txt_tax_rate, txt_cost, txt_stock_level, txt_reorder, txt_high_level, txt_box_quantity}
            If t.Text <> "" And Not IsNumeric(t.Text) Then
                MsgBox("Please enter a number, or leave the box empty: " & t.Text, MsgBoxStyle.Exclamation)
                t.Focus()
                Exit Sub
            End If
        Next

        ' A detached row came from new_item and has never been added to the table.
        Dim is_new As Boolean = (r.RowState = DataRowState.Detached)
        ' The old price is read before the row is overwritten, and a new item counts as "-1".
        Dim old_price As String = If(is_new, "-1", CStr(r("item_retail")))
        r("item_id") = txt_code.Text
        r("item_barcode") = If(txt_barcode.Text = "", "-1", txt_barcode.Text)
        r("item_description") = txt_description.Text
        ' Empty boxes store the markers that shown turns back into empty boxes. Tax rate and stock
        ' level store 0 instead, as in new_item.
        r("item_retail") = If(price_box.Text = "", -1, price_box.Text)
        r("item_tax_rate") = If(txt_tax_rate.Text = "", 0, txt_tax_rate.Text)
        r("item_cost_incvat") = If(txt_cost.Text = "", -1, txt_cost.Text)
        r("item_department") = If(cb_department.SelectedIndex = -1, -1, cb_department.SelectedValue)
        r("item_supplier") = If(cb_supplier.SelectedIndex = -1, -1, cb_supplier.SelectedValue)
        r("item_supplier_code") = If(txt_supplier_code.Text = "", "-1", txt_supplier_code.Text)
        r("track_level") = check_track_level.Checked
        r("item_stock_level") = If(txt_stock_level.Text = "", 0, txt_stock_level.Text)
        r("item_reorder") = If(txt_reorder.Text = "", -1, txt_reorder.Text)
        r("item_high_level") = If(txt_high_level.Text = "", -1, txt_high_level.Text)
        r("item_box_code") = If(txt_box_code.Text = "", "-1", txt_box_code.Text)
        r("item_box_quantity") = If(txt_box_quantity.Text = "", -1, txt_box_quantity.Text)
        ' The new row joins the table only now, so Update inserts it. selected_stock still holds
        ' the row, so a second save updates that same row.
        If is_new Then ds.Tables("stock").Rows.Add(r)

        Try
            ' The builder attaches itself to da_stock and supplies the insert, update and delete
            ' commands that Update needs.
            Dim stock_command As New OleDbCommandBuilder(da_stock)
            da_stock.Update(ds, "stock")
        Catch ex As Exception
            MsgBox("Error during save process!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        MsgBox("Stock item saved successfully!", MsgBoxStyle.Information)

        ' A new price is offered to the web shop.
        If terminal_screen.web_sync_enable = True And Val(old_price) <> Val(CStr(r("item_retail"))) Then
            If MsgBox("The price has changed. Do you wish to update the price on the web server?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim synced As Boolean
                ' In terminal mode 1 the request goes over the network as one string, with the
                ' item code after a pipe. Otherwise the code is passed to the local sync
                ' separately.
                If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then
                    synced = terminal_screen.EEOnlineModule.SendNetSync("EE_MASTER_UPRICE|" & r("item_id"))
                Else
                    synced = terminal_screen.EEOnlineModule.SyncLocal("EE_MASTER_UPRICE", r("item_id"))
                End If
                If synced = False Then MsgBox(terminal_screen.EEOnlineModule.ErrorText, MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    Private Sub btn_delete_item_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_delete_item.Click
        ' An unsaved new item has nothing in the database to delete, so the button does nothing
        ' for it.
        If IsNothing(selected_stock) OrElse selected_stock(0).RowState = DataRowState.Detached Then Exit Sub
        If MsgBox("Delete stock item " & selected_stock(0)("item_id") & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Delete only marks the row, and Update below sends the deletion. If Update fails, the
            ' row stays marked Deleted in ds, and the duplicate checks in Save skip it.
            selected_stock(0).Delete()
            Try
                Dim stock_command As New OleDbCommandBuilder(da_stock)
                da_stock.Update(ds, "stock")
            Catch ex As Exception
                MsgBox("Error during delete process!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try
            ' The editor and selected_stock are emptied only after a successful delete.
            txt_code.Clear()
            txt_barcode.Clear()
            clear_item()
        End If
    End Sub

    Private Sub btn_measures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_measures.Click
        ' An unsaved new item also counts as open here.
        If IsNothing(selected_stock) Then
            MsgBox("Please open a stock item first!", MsgBoxStyle.Information)
        Else
            Dim f As New measures
            f.ShowDialog()
        End If
    End Sub

    Private Sub btn_delivery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_delivery.Click
        delivery.ShowDialog()
    End Sub

    ''' <summary>
    ''' Puts the open item at the end of the chosen key group of the chosen key set.
    ''' </summary>
    Private Sub btn_ud_assign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ud_assign.Click
        If IsNothing(selected_stock) Or cb_ud_set.SelectedIndex = -1 Or cb_ud_key.SelectedIndex = -1 Then
            MsgBox("Please open a stock item and choose a key set and key group first!", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' The loop finds the highest position already used in the chosen key group of the chosen
        ' set, across every live item with a key assignment. Example: positions 1, 2 and 5 in
        ' group 3 give last_index 5, so the open item gets 6.
        Dim last_index As Integer = 0
        For Each row As DataRow In ds.Tables("stock").Rows
            ' "-1" marks an item with no key assignment. Deleted rows cannot be read, so they are
            ' skipped.
            If row.RowState <> DataRowState.Deleted AndAlso Not row("item_udkey") = "-1" Then
                Dim UD As Array = GetUDAssignment(row("item_udkey"), cb_ud_set.SelectedValue)
                ' The group number is the combo's index plus one, the same numbering that
                ' btn_ud_layout passes to UDLayout.
                If Not IsNothing(UD) AndAlso UD(1) = cb_ud_key.SelectedIndex + 1 AndAlso UD(2) > last_index Then last_index = UD(2)
            End If
        Next
        ' The open item's own row is included in the scan above. An item already last in this
        ' group therefore gets the number after its own.
        selected_stock(0)("item_udkey") = AddUDAssignment(selected_stock(0)("item_udkey"), cb_ud_set.SelectedValue, cb_ud_key.SelectedIndex + 1, last_index + 1)
        ' The save runs through the Save button, so all its checks apply and an item without a
        ' code is not written.
        btn_save_item.PerformClick()
    End Sub

    Private Sub btn_ud_layout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ud_layout.Click
        If cb_ud_set.SelectedIndex = -1 Or cb_ud_key.SelectedIndex = -1 Then
            MsgBox("Please choose a key set and key group first!", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim f As New UDLayout
        f.SelectedSet = cb_ud_set.SelectedValue
        ' Uses the same plus-one group numbering as btn_ud_assign.
        f.SelectedUDKey = cb_ud_key.SelectedIndex + 1
        f.ShowDialog()
    End Sub

#End Region

#Region "Settings"

    ''' <summary>
    ''' The three settings pages share the settings table, split by column name.
    ''' </summary>
    Private Sub grid_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles grid_stock.DataBindingComplete, grid_users.DataBindingComplete, grid_company.DataBindingComplete, grid_general.DataBindingComplete, grid_hardware.DataBindingComplete
        ' Only grid_stock, grid_users and the company, general and hardware grids raise this
        ' handler. The three settings grids compare each column's page with grid.Tag.
        Dim grid As DataGridView = sender
        For Each col As DataGridViewColumn In grid.Columns
            ' Columns start on the general page. The hardware test runs last, so a name matching
            ' both patterns goes to hardware. Example: "till_vat_inclusive" goes to company,
            ' "printer_port" and "business_port" go to hardware, and "currency" stays general.
            Dim page As String = "general"
            If Regex.IsMatch(col.Name, "^(business|logo|tax_label|till_vat)") Then page = "company"
            If Regex.IsMatch(col.Name, "^(rs232|printer|display|cash_drawer|opos|autocut|receipt_logo|serial|com_)|port|baud") Then page = "hardware"
            If grid Is grid_stock Then
                ' The stock list shows only code, description, barcode and stock level, and the
                ' editor shows the rest.
                col.Visible = (col.Name = "item_id" Or col.Name = "item_description" Or col.Name = "item_barcode" Or col.Name = "item_stock_level")
            ElseIf grid Is grid_users Then
                ' The stored password stays hidden and is changed only through btn_set_password.
                col.Visible = (col.Name <> "user_password")
            Else
                col.Visible = (page = grid.Tag)
            End If
        Next
    End Sub

    Private Sub save_table(ByVal table As String)
        ' This commits an edit still open in the current row of the table's binding, so the typed
        ' value reaches the DataRow before Update.
        Me.BindingContext(ds.Tables(table)).EndCurrentEdit()
        ' The builder attaches to the adapter and supplies the insert, update and delete commands
        ' for Update.
        Dim builder As New OleDbCommandBuilder(adapters(table))
        ' A grid's new row, entered and left empty, is not a row the user filled in, and is not saved.
        adapters(table).Update(ds.Tables(table).Rows.Cast(Of DataRow).Where(Function(r) r.RowState <> DataRowState.Added OrElse r.Table.Columns.Cast(Of DataColumn).Any(Function(c) Not c.AutoIncrement AndAlso r(c).ToString <> "")).ToArray)
    End Sub

    Private Sub btn_save_settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save_settings.Click
        ' Validate ends the edit in the focused control, so its value is in the grid before
        ' saving.
        Me.Validate()
        Try
            ' A failure ends the loop. Tables saved before it stay saved, and the rest are not
            ' written.
            For Each table As String In adapters.Keys
                save_table(table)
            Next
        Catch ex As Exception
            MsgBox("An error occurred during the save process!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        MsgBox("Settings saved successfully!", MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Passwords are stored Base64 encoded, as the login check compares them.
    ''' </summary>
    Private Sub btn_set_password_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_set_password.Click
        ' A current row bound to a user record is needed, or nothing happens.
        If IsNothing(grid_users.CurrentRow) OrElse Not TypeOf grid_users.CurrentRow.DataBoundItem Is DataRowView Then Exit Sub
        Dim crypt As New GeneralFunctions.CryptBase64
        ' An empty box stores an empty password rather than an encoded one. The change stays only
        ' in ds until Save Settings writes the users table.
        CType(grid_users.CurrentRow.DataBoundItem, DataRowView).Row("user_password") = If(txt_user_password.Text = "", "", crypt.EncodeString(txt_user_password.Text))
        txt_user_password.Clear()
        MsgBox("Password set. Save the settings to store it.", MsgBoxStyle.Information)
    End Sub

    Private Sub btn_logo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_logo.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "Images|*.bmp;*.jpg;*.jpeg;*.png;*.gif"
        If dlg.ShowDialog() = DialogResult.OK Then
            ' The path is saved at once together with the whole settings table, so other unsaved
            ' edits on the settings pages are written too.
            ds.Tables("settings").Rows(0)("logo_path") = dlg.FileName
            save_table("settings")
        End If
    End Sub

    Private Sub btn_receipt_types_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_receipt_types.Click
        Dim f As New receipt_type_selector
        ' The dialog's values are read back and saved however the dialog is closed.
        f.ReceiptTypeNumeric = ds.Tables("settings").Rows(0)("receipt_type")
        f.NoReceipt = ds.Tables("settings").Rows(0)("print_prompt")
        f.ShowDialog()
        ds.Tables("settings").Rows(0)("receipt_type") = f.ReceiptTypeNumeric
        ds.Tables("settings").Rows(0)("print_prompt") = f.NoReceipt
        save_table("settings")
    End Sub

    Private Sub btn_a4_margins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_a4_margins.Click
        Dim f As New A4Margins
        f.ShowDialog()
    End Sub

    Private Sub btn_chip_pin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_chip_pin.Click
        Dim f As New chip_pin_settings
        f.ShowDialog()
    End Sub

    Private Sub btn_session_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_session.Click
        Dim f As New admin_session_settings
        f.ShowDialog()
    End Sub

#End Region

End Class
