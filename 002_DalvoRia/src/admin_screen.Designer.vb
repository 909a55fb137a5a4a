<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class admin_screen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    'Written by hand: one tab for the stock editor, one for the other admin forms, and one grid
    'tab per settings table.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btn_save_settings = New System.Windows.Forms.ToolStripButton
        Me.btn_exit = New System.Windows.Forms.ToolStripButton
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tab_stock = New System.Windows.Forms.TabPage
        Me.tab_options = New System.Windows.Forms.TabPage
        Me.ts_stock = New System.Windows.Forms.ToolStrip
        Me.btn_new_item = New System.Windows.Forms.ToolStripButton
        Me.btn_save_item = New System.Windows.Forms.ToolStripButton
        Me.btn_delete_item = New System.Windows.Forms.ToolStripButton
        Me.btn_measures = New System.Windows.Forms.ToolStripButton
        Me.btn_delivery = New System.Windows.Forms.ToolStripButton
        Me.txt_find = New System.Windows.Forms.TextBox
        Me.grid_stock = New System.Windows.Forms.DataGridView
        Me.tl_item = New System.Windows.Forms.TableLayoutPanel
        Me.txt_code = New System.Windows.Forms.TextBox
        Me.txt_barcode = New System.Windows.Forms.TextBox
        Me.txt_description = New System.Windows.Forms.TextBox
        Me.txt_price = New System.Windows.Forms.TextBox
        Me.txt_retail = New System.Windows.Forms.TextBox
        Me.txt_tax_rate = New System.Windows.Forms.TextBox
        Me.txt_cost = New System.Windows.Forms.TextBox
        Me.cb_department = New System.Windows.Forms.ComboBox
        Me.cb_supplier = New System.Windows.Forms.ComboBox
        Me.txt_supplier_code = New System.Windows.Forms.TextBox
        Me.check_track_level = New System.Windows.Forms.CheckBox
        Me.txt_stock_level = New System.Windows.Forms.TextBox
        Me.txt_reorder = New System.Windows.Forms.TextBox
        Me.txt_high_level = New System.Windows.Forms.TextBox
        Me.txt_box_code = New System.Windows.Forms.TextBox
        Me.txt_box_quantity = New System.Windows.Forms.TextBox
        Me.cb_ud_set = New System.Windows.Forms.ComboBox
        Me.cb_ud_key = New System.Windows.Forms.ComboBox
        Me.btn_ud_assign = New System.Windows.Forms.Button
        Me.btn_ud_layout = New System.Windows.Forms.Button
        Me.flow_options = New System.Windows.Forms.FlowLayoutPanel
        Me.btn_logo = New System.Windows.Forms.Button
        Me.btn_receipt_types = New System.Windows.Forms.Button
        Me.btn_a4_margins = New System.Windows.Forms.Button
        Me.btn_chip_pin = New System.Windows.Forms.Button
        Me.btn_session = New System.Windows.Forms.Button
        Me.txt_user_password = New System.Windows.Forms.TextBox
        Me.btn_set_password = New System.Windows.Forms.Button
        Me.grid_company = New System.Windows.Forms.DataGridView
        Me.grid_general = New System.Windows.Forms.DataGridView
        Me.grid_hardware = New System.Windows.Forms.DataGridView
        Me.grid_smtp = New System.Windows.Forms.DataGridView
        Me.grid_suppliers = New System.Windows.Forms.DataGridView
        Me.grid_departments = New System.Windows.Forms.DataGridView
        Me.grid_users = New System.Windows.Forms.DataGridView
        Me.grid_ud = New System.Windows.Forms.DataGridView
        Me.grid_hq = New System.Windows.Forms.DataGridView
        Me.grid_sync = New System.Windows.Forms.DataGridView
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_save_settings, Me.btn_exit})
        Me.btn_save_settings.Text = "Save Settings"
        Me.btn_exit.Text = "Exit"
        '
        'ts_stock
        '
        Me.ts_stock.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_new_item, Me.btn_save_item, Me.btn_delete_item, Me.btn_measures, Me.btn_delivery})
        Me.btn_new_item.Text = "New Item"
        Me.btn_save_item.Text = "Save Item"
        Me.btn_delete_item.Text = "Delete Item"
        Me.btn_measures.Text = "Extended Data"
        Me.btn_delivery.Text = "Stock Delivery"
        '
        'stock list (left) and item fields (right)
        '
        Me.txt_find.Dock = System.Windows.Forms.DockStyle.Top
        Me.grid_stock.Dock = System.Windows.Forms.DockStyle.Left
        Me.grid_stock.Width = 380
        Me.grid_stock.ReadOnly = True
        Me.grid_stock.AllowUserToAddRows = False
        Me.grid_stock.AllowUserToDeleteRows = False
        Me.grid_stock.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid_stock.MultiSelect = False
        Me.tl_item.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tl_item.ColumnCount = 2
        Me.tl_item.AutoScroll = True
        Me.cb_department.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_supplier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_ud_set.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_ud_key.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_ud_key.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"})
        Me.check_track_level.Text = "Track stock level"
        Me.btn_ud_assign.Text = "Add item to key group"
        Me.btn_ud_assign.AutoSize = True
        Me.btn_ud_layout.Text = "Key group layout"
        Me.btn_ud_layout.AutoSize = True
        Me.AddField("Stock code", Me.txt_code)
        Me.AddField("Barcode", Me.txt_barcode)
        Me.AddField("Description", Me.txt_description)
        Me.AddField("Price (ex. tax)", Me.txt_price)
        Me.AddField("Retail price (inc. tax)", Me.txt_retail)
        Me.AddField("Tax rate %", Me.txt_tax_rate)
        Me.AddField("Cost (ex. tax)", Me.txt_cost)
        Me.AddField("Department", Me.cb_department)
        Me.AddField("Supplier", Me.cb_supplier)
        Me.AddField("Supplier code", Me.txt_supplier_code)
        Me.AddField("", Me.check_track_level)
        Me.AddField("Stock level", Me.txt_stock_level)
        Me.AddField("Reorder level", Me.txt_reorder)
        Me.AddField("Full inventory level", Me.txt_high_level)
        Me.AddField("Box barcode", Me.txt_box_code)
        Me.AddField("Box quantity", Me.txt_box_quantity)
        Me.AddField("Key set", Me.cb_ud_set)
        Me.AddField("Key group", Me.cb_ud_key)
        Me.AddField("", Me.btn_ud_assign)
        Me.AddField("", Me.btn_ud_layout)
        Me.tab_stock.Text = "Stock"
        Me.tab_stock.Controls.Add(Me.tl_item)
        Me.tab_stock.Controls.Add(Me.grid_stock)
        Me.tab_stock.Controls.Add(Me.txt_find)
        Me.tab_stock.Controls.Add(Me.ts_stock)
        '
        'tab_options: the admin forms nothing else opens
        '
        Me.flow_options.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_logo.Text = "Company logo..."
        Me.btn_receipt_types.Text = "Receipt types"
        Me.btn_a4_margins.Text = "A4 margins"
        Me.btn_chip_pin.Text = "Chip and PIN"
        Me.btn_session.Text = "Session / training"
        For Each b As System.Windows.Forms.Button In New System.Windows.Forms.Button() {Me.btn_logo, Me.btn_receipt_types, Me.btn_a4_margins, Me.btn_chip_pin, Me.btn_session}
            b.Size = New System.Drawing.Size(160, 50)
            Me.flow_options.Controls.Add(b)
        Next
        Me.tab_options.Text = "Options"
        Me.tab_options.Controls.Add(Me.flow_options)
        '
        'TabControl1
        '
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.TabPages.Add(Me.tab_stock)
        Me.TabControl1.TabPages.Add(Me.tab_options)
        Me.AddGridPage("Company", Me.grid_company, "company")
        Me.AddGridPage("General Settings", Me.grid_general, "general")
        Me.AddGridPage("Hardware", Me.grid_hardware, "hardware")
        Me.AddGridPage("SMTP", Me.grid_smtp, "")
        Me.AddGridPage("Suppliers", Me.grid_suppliers, "")
        Me.AddGridPage("Departments", Me.grid_departments, "")
        Me.AddGridPage("Users", Me.grid_users, "")
        Me.AddGridPage("Key Sets", Me.grid_ud, "")
        Me.AddGridPage("Head Office", Me.grid_hq, "")
        Me.AddGridPage("Web Sync", Me.grid_sync, "")
        Me.btn_set_password.Text = "Set password of selected user"
        Me.btn_set_password.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txt_user_password.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txt_user_password.UseSystemPasswordChar = True
        Me.grid_users.Parent.Controls.Add(Me.txt_user_password)
        Me.grid_users.Parent.Controls.Add(Me.btn_set_password)
        '
        'admin_screen
        '
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.ControlBox = False
        Me.Name = "admin_screen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "System Administration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private Sub AddField(ByVal caption As String, ByVal ctl As System.Windows.Forms.Control)
        Me.tl_item.Controls.Add(New System.Windows.Forms.Label With {.Text = caption, .AutoSize = True})
        If TypeOf ctl Is System.Windows.Forms.TextBox Or TypeOf ctl Is System.Windows.Forms.ComboBox Then ctl.Width = 300
        Me.tl_item.Controls.Add(ctl)
    End Sub

    Private Sub AddGridPage(ByVal caption As String, ByVal grid As System.Windows.Forms.DataGridView, ByVal page As String)
        Dim tab As New System.Windows.Forms.TabPage(caption)
        grid.Dock = System.Windows.Forms.DockStyle.Fill
        grid.Tag = page
        tab.Controls.Add(grid)
        Me.TabControl1.TabPages.Add(tab)
    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btn_save_settings As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_exit As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tab_stock As System.Windows.Forms.TabPage
    Friend WithEvents tab_options As System.Windows.Forms.TabPage
    Friend WithEvents ts_stock As System.Windows.Forms.ToolStrip
    Friend WithEvents btn_new_item As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_save_item As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_delete_item As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_measures As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_delivery As System.Windows.Forms.ToolStripButton
    Friend WithEvents txt_find As System.Windows.Forms.TextBox
    Friend WithEvents grid_stock As System.Windows.Forms.DataGridView
    Friend WithEvents tl_item As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txt_code As System.Windows.Forms.TextBox
    Friend WithEvents txt_barcode As System.Windows.Forms.TextBox
    Friend WithEvents txt_description As System.Windows.Forms.TextBox
    Friend WithEvents txt_price As System.Windows.Forms.TextBox
    Friend WithEvents txt_retail As System.Windows.Forms.TextBox
    Friend WithEvents txt_tax_rate As System.Windows.Forms.TextBox
    Friend WithEvents txt_cost As System.Windows.Forms.TextBox
    Friend WithEvents cb_department As System.Windows.Forms.ComboBox
    Friend WithEvents cb_supplier As System.Windows.Forms.ComboBox
    Friend WithEvents txt_supplier_code As System.Windows.Forms.TextBox
    Friend WithEvents check_track_level As System.Windows.Forms.CheckBox
    Friend WithEvents txt_stock_level As System.Windows.Forms.TextBox
    Friend WithEvents txt_reorder As System.Windows.Forms.TextBox
    Friend WithEvents txt_high_level As System.Windows.Forms.TextBox
    Friend WithEvents txt_box_code As System.Windows.Forms.TextBox
    Friend WithEvents txt_box_quantity As System.Windows.Forms.TextBox
    Friend WithEvents cb_ud_set As System.Windows.Forms.ComboBox
    Friend WithEvents cb_ud_key As System.Windows.Forms.ComboBox
    Friend WithEvents btn_ud_assign As System.Windows.Forms.Button
    Friend WithEvents btn_ud_layout As System.Windows.Forms.Button
    Friend WithEvents flow_options As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btn_logo As System.Windows.Forms.Button
    Friend WithEvents btn_receipt_types As System.Windows.Forms.Button
    Friend WithEvents btn_a4_margins As System.Windows.Forms.Button
    Friend WithEvents btn_chip_pin As System.Windows.Forms.Button
    Friend WithEvents btn_session As System.Windows.Forms.Button
    Friend WithEvents txt_user_password As System.Windows.Forms.TextBox
    Friend WithEvents btn_set_password As System.Windows.Forms.Button
    Friend WithEvents grid_company As System.Windows.Forms.DataGridView
    Friend WithEvents grid_general As System.Windows.Forms.DataGridView
    Friend WithEvents grid_hardware As System.Windows.Forms.DataGridView
    Friend WithEvents grid_smtp As System.Windows.Forms.DataGridView
    Friend WithEvents grid_suppliers As System.Windows.Forms.DataGridView
    Friend WithEvents grid_departments As System.Windows.Forms.DataGridView
    Friend WithEvents grid_users As System.Windows.Forms.DataGridView
    Friend WithEvents grid_ud As System.Windows.Forms.DataGridView
    Friend WithEvents grid_hq As System.Windows.Forms.DataGridView
    Friend WithEvents grid_sync As System.Windows.Forms.DataGridView
End Class
