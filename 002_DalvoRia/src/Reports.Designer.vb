Partial Class reports
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(reports))
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.PageSetup = New System.Windows.Forms.PageSetupDialog()
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog = New System.Windows.Forms.PrintDialog()
        Me.PageSetupDialog = New System.Windows.Forms.PageSetupDialog()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_exit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_page_setup = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_preview = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_print = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_print_receipt = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_export = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_export_2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.timer_redraw = New System.Windows.Forms.Timer(Me.components)
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.btn_run_dept = New System.Windows.Forms.Button()
        Me.cb_dept_report_type = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.dept_to = New System.Windows.Forms.DateTimePicker()
        Me.dept_from = New System.Windows.Forms.DateTimePicker()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btn_account_balance = New System.Windows.Forms.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.cb_supplier_stock = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lab_stocklist_pleasewait = New System.Windows.Forms.Label()
        Me.cb_stocklist_department = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btn_stock_list = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cb_stats_customer = New System.Windows.Forms.ComboBox()
        Me.cb_supplier_stats = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cb_department = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.stats_to = New System.Windows.Forms.DateTimePicker()
        Me.stats_from = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cb_report_type = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cb_item_count = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btn_stats = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.check_limit_full_inv = New System.Windows.Forms.CheckBox()
        Me.check_round_bulk = New System.Windows.Forms.CheckBox()
        Me.btn_po = New System.Windows.Forms.Button()
        Me.lab_reorder_pleasewait = New System.Windows.Forms.Label()
        Me.check_reorder_only = New System.Windows.Forms.CheckBox()
        Me.check_our_code = New System.Windows.Forms.CheckBox()
        Me.check_supplier_code = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cb_restock = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cb_suppliers = New System.Windows.Forms.ComboBox()
        Me.btn_reorder = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.check_nosale = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cb_terminal = New System.Windows.Forms.ComboBox()
        Me.check_custom_3 = New System.Windows.Forms.CheckBox()
        Me.check_custom_2 = New System.Windows.Forms.CheckBox()
        Me.check_custom_1 = New System.Windows.Forms.CheckBox()
        Me.check_user_name = New System.Windows.Forms.CheckBox()
        Me.check_customer_name = New System.Windows.Forms.CheckBox()
        Me.check_payment_totals = New System.Windows.Forms.CheckBox()
        Me.check_vat_breakdown = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cb_customer = New System.Windows.Forms.ComboBox()
        Me.till_date_to = New System.Windows.Forms.DateTimePicker()
        Me.till_date_from = New System.Windows.Forms.DateTimePicker()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cb_show_users = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btn_show_detail = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_till = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.check_show_warehouse = New System.Windows.Forms.CheckBox()
        Me.ToolStrip5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.AllowColumnReorder = True
        Me.ListView1.BackColor = System.Drawing.SystemColors.Window
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 161)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(877, 414)
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'PageSetup
        '
        Me.PageSetup.Document = Me.PrintDocument
        '
        'PrintDocument
        '
        '
        'PrintDialog
        '
        Me.PrintDialog.Document = Me.PrintDocument
        Me.PrintDialog.UseEXDialog = True
        '
        'PageSetupDialog
        '
        Me.PageSetupDialog.Document = Me.PrintDocument
        '
        'ToolStrip5
        '
        Me.ToolStrip5.AutoSize = False
        Me.ToolStrip5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator25, Me.btn_exit, Me.ToolStripSeparator26, Me.ToolStripSeparator28, Me.btn_page_setup, Me.ToolStripSeparator29, Me.btn_preview, Me.ToolStripSeparator30, Me.btn_print, Me.ToolStripSeparator31, Me.btn_print_receipt, Me.ToolStripSeparator1, Me.btn_export, Me.ToolStripSeparator2, Me.btn_export_2, Me.ToolStripSeparator3})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 575)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(877, 40)
        Me.ToolStrip5.TabIndex = 10
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(6, 40)
        '
        'btn_exit
        '
        Me.btn_exit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_exit.AutoToolTip = False
        Me.btn_exit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_exit.Image = CType(resources.GetObject("btn_exit.Image"), System.Drawing.Image)
        Me.btn_exit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_exit.Name = "btn_exit"
        Me.btn_exit.Size = New System.Drawing.Size(112, 37)
        Me.btn_exit.Text = "Exit Reports"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(6, 40)
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(6, 40)
        '
        'btn_page_setup
        '
        Me.btn_page_setup.AutoToolTip = False
        Me.btn_page_setup.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_page_setup.Image = CType(resources.GetObject("btn_page_setup.Image"), System.Drawing.Image)
        Me.btn_page_setup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_page_setup.Name = "btn_page_setup"
        Me.btn_page_setup.Size = New System.Drawing.Size(110, 37)
        Me.btn_page_setup.Text = "Page Setup"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(6, 40)
        '
        'btn_preview
        '
        Me.btn_preview.AutoToolTip = False
        Me.btn_preview.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_preview.Image = CType(resources.GetObject("btn_preview.Image"), System.Drawing.Image)
        Me.btn_preview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_preview.Name = "btn_preview"
        Me.btn_preview.Size = New System.Drawing.Size(122, 37)
        Me.btn_preview.Text = "Print Preview"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(6, 40)
        '
        'btn_print
        '
        Me.btn_print.AutoToolTip = False
        Me.btn_print.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_print.Image = CType(resources.GetObject("btn_print.Image"), System.Drawing.Image)
        Me.btn_print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(112, 37)
        Me.btn_print.Text = "Print Report"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(6, 40)
        '
        'btn_print_receipt
        '
        Me.btn_print_receipt.AutoToolTip = False
        Me.btn_print_receipt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_print_receipt.Image = CType(resources.GetObject("btn_print_receipt.Image"), System.Drawing.Image)
        Me.btn_print_receipt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_print_receipt.Name = "btn_print_receipt"
        Me.btn_print_receipt.Size = New System.Drawing.Size(160, 37)
        Me.btn_print_receipt.Text = "Print Totals Receipt"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 40)
        '
        'btn_export
        '
        Me.btn_export.AutoToolTip = False
        Me.btn_export.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_export.Image = CType(resources.GetObject("btn_export.Image"), System.Drawing.Image)
        Me.btn_export.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_export.Name = "btn_export"
        Me.btn_export.Size = New System.Drawing.Size(77, 37)
        Me.btn_export.Text = "Export"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 40)
        '
        'btn_export_2
        '
        Me.btn_export_2.AutoToolTip = False
        Me.btn_export_2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_export_2.Image = CType(resources.GetObject("btn_export_2.Image"), System.Drawing.Image)
        Me.btn_export_2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_export_2.Name = "btn_export_2"
        Me.btn_export_2.Size = New System.Drawing.Size(105, 37)
        Me.btn_export_2.Text = "Export to..."
        Me.btn_export_2.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 40)
        Me.ToolStripSeparator3.Visible = False
        '
        'timer_redraw
        '
        Me.timer_redraw.Interval = 500
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage6.Controls.Add(Me.btn_run_dept)
        Me.TabPage6.Controls.Add(Me.cb_dept_report_type)
        Me.TabPage6.Controls.Add(Me.Label24)
        Me.TabPage6.Controls.Add(Me.Label23)
        Me.TabPage6.Controls.Add(Me.dept_to)
        Me.TabPage6.Controls.Add(Me.dept_from)
        Me.TabPage6.Controls.Add(Me.Label21)
        Me.TabPage6.Controls.Add(Me.Label22)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(869, 132)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Departments"
        '
        'btn_run_dept
        '
        Me.btn_run_dept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_run_dept.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_run_dept.Font = New System.Drawing.Font("Arial", 10.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_run_dept.ForeColor = System.Drawing.Color.White
        Me.btn_run_dept.Image = CType(resources.GetObject("btn_run_dept.Image"), System.Drawing.Image)
        Me.btn_run_dept.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_run_dept.Location = New System.Drawing.Point(623, 72)
        Me.btn_run_dept.Name = "btn_run_dept"
        Me.btn_run_dept.Size = New System.Drawing.Size(145, 54)
        Me.btn_run_dept.TabIndex = 22
        Me.btn_run_dept.Text = "Run Report!"
        Me.btn_run_dept.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_run_dept.UseVisualStyleBackColor = False
        '
        'cb_dept_report_type
        '
        Me.cb_dept_report_type.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_dept_report_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_dept_report_type.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_dept_report_type.ForeColor = System.Drawing.Color.White
        Me.cb_dept_report_type.FormattingEnabled = True
        Me.cb_dept_report_type.Items.AddRange(New Object() {"Total sales by department"})
        Me.cb_dept_report_type.Location = New System.Drawing.Point(99, 84)
        Me.cb_dept_report_type.Name = "cb_dept_report_type"
        Me.cb_dept_report_type.Size = New System.Drawing.Size(223, 24)
        Me.cb_dept_report_type.TabIndex = 21
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(22, 88)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(72, 15)
        Me.Label24.TabIndex = 20
        Me.Label24.Text = "Report type:"
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(515, 3)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(258, 15)
        Me.Label23.TabIndex = 19
        Me.Label23.Text = "Shows department specific sales information."
        '
        'dept_to
        '
        Me.dept_to.CustomFormat = "dd/MM/yyyy HH:mm:ss"
        Me.dept_to.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dept_to.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dept_to.Location = New System.Drawing.Point(99, 42)
        Me.dept_to.Name = "dept_to"
        Me.dept_to.Size = New System.Drawing.Size(160, 22)
        Me.dept_to.TabIndex = 18
        '
        'dept_from
        '
        Me.dept_from.CustomFormat = ""
        Me.dept_from.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dept_from.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dept_from.Location = New System.Drawing.Point(99, 15)
        Me.dept_from.Name = "dept_from"
        Me.dept_from.Size = New System.Drawing.Size(160, 22)
        Me.dept_from.TabIndex = 17
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(29, 46)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(64, 15)
        Me.Label21.TabIndex = 16
        Me.Label21.Text = "Report To:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(14, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(79, 15)
        Me.Label22.TabIndex = 15
        Me.Label22.Text = "Report From:"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage5.Controls.Add(Me.Label13)
        Me.TabPage5.Controls.Add(Me.btn_account_balance)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(869, 132)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Account Balances"
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(451, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(322, 15)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "Generates a current list of all customer account balances."
        '
        'btn_account_balance
        '
        Me.btn_account_balance.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_account_balance.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_account_balance.Font = New System.Drawing.Font("Arial", 10.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_account_balance.ForeColor = System.Drawing.Color.White
        Me.btn_account_balance.Image = CType(resources.GetObject("btn_account_balance.Image"), System.Drawing.Image)
        Me.btn_account_balance.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_account_balance.Location = New System.Drawing.Point(623, 72)
        Me.btn_account_balance.Name = "btn_account_balance"
        Me.btn_account_balance.Size = New System.Drawing.Size(145, 54)
        Me.btn_account_balance.TabIndex = 6
        Me.btn_account_balance.Text = "Run Report!"
        Me.btn_account_balance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_account_balance.UseVisualStyleBackColor = False
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage4.Controls.Add(Me.check_show_warehouse)
        Me.TabPage4.Controls.Add(Me.cb_supplier_stock)
        Me.TabPage4.Controls.Add(Me.Label18)
        Me.TabPage4.Controls.Add(Me.lab_stocklist_pleasewait)
        Me.TabPage4.Controls.Add(Me.cb_stocklist_department)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.Label9)
        Me.TabPage4.Controls.Add(Me.btn_stock_list)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(869, 132)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Stock List"
        '
        'cb_supplier_stock
        '
        Me.cb_supplier_stock.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_supplier_stock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_supplier_stock.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_supplier_stock.ForeColor = System.Drawing.Color.White
        Me.cb_supplier_stock.FormattingEnabled = True
        Me.cb_supplier_stock.Location = New System.Drawing.Point(94, 45)
        Me.cb_supplier_stock.Name = "cb_supplier_stock"
        Me.cb_supplier_stock.Size = New System.Drawing.Size(222, 24)
        Me.cb_supplier_stock.TabIndex = 24
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(32, 49)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(56, 15)
        Me.Label18.TabIndex = 23
        Me.Label18.Text = "Supplier:"
        '
        'lab_stocklist_pleasewait
        '
        Me.lab_stocklist_pleasewait.AutoSize = True
        Me.lab_stocklist_pleasewait.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_stocklist_pleasewait.ForeColor = System.Drawing.Color.LimeGreen
        Me.lab_stocklist_pleasewait.Location = New System.Drawing.Point(13, 93)
        Me.lab_stocklist_pleasewait.Name = "lab_stocklist_pleasewait"
        Me.lab_stocklist_pleasewait.Size = New System.Drawing.Size(106, 18)
        Me.lab_stocklist_pleasewait.TabIndex = 22
        Me.lab_stocklist_pleasewait.Text = "Please wait..."
        Me.lab_stocklist_pleasewait.Visible = False
        '
        'cb_stocklist_department
        '
        Me.cb_stocklist_department.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_stocklist_department.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_stocklist_department.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_stocklist_department.ForeColor = System.Drawing.Color.White
        Me.cb_stocklist_department.FormattingEnabled = True
        Me.cb_stocklist_department.Location = New System.Drawing.Point(94, 15)
        Me.cb_stocklist_department.Name = "cb_stocklist_department"
        Me.cb_stocklist_department.Size = New System.Drawing.Size(222, 24)
        Me.cb_stocklist_department.TabIndex = 21
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(13, 19)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(75, 15)
        Me.Label15.TabIndex = 20
        Me.Label15.Text = "Department:"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(406, 3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(362, 15)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Generates a full list of current stock details including stock levels."
        '
        'btn_stock_list
        '
        Me.btn_stock_list.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_stock_list.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_stock_list.Font = New System.Drawing.Font("Arial", 10.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_stock_list.ForeColor = System.Drawing.Color.White
        Me.btn_stock_list.Image = CType(resources.GetObject("btn_stock_list.Image"), System.Drawing.Image)
        Me.btn_stock_list.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_stock_list.Location = New System.Drawing.Point(623, 72)
        Me.btn_stock_list.Name = "btn_stock_list"
        Me.btn_stock_list.Size = New System.Drawing.Size(145, 54)
        Me.btn_stock_list.TabIndex = 4
        Me.btn_stock_list.Text = "Run Report!"
        Me.btn_stock_list.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_stock_list.UseVisualStyleBackColor = False
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.cb_stats_customer)
        Me.TabPage3.Controls.Add(Me.cb_supplier_stats)
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Controls.Add(Me.cb_department)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.stats_to)
        Me.TabPage3.Controls.Add(Me.stats_from)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.cb_report_type)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.cb_item_count)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.btn_stats)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(869, 132)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Sales Statistics"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(310, 104)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(65, 15)
        Me.Label20.TabIndex = 23
        Me.Label20.Text = "Customer:"
        '
        'cb_stats_customer
        '
        Me.cb_stats_customer.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_stats_customer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_stats_customer.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_stats_customer.ForeColor = System.Drawing.Color.White
        Me.cb_stats_customer.FormattingEnabled = True
        Me.cb_stats_customer.Location = New System.Drawing.Point(381, 100)
        Me.cb_stats_customer.Name = "cb_stats_customer"
        Me.cb_stats_customer.Size = New System.Drawing.Size(224, 24)
        Me.cb_stats_customer.TabIndex = 22
        '
        'cb_supplier_stats
        '
        Me.cb_supplier_stats.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_supplier_stats.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_supplier_stats.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_supplier_stats.ForeColor = System.Drawing.Color.White
        Me.cb_supplier_stats.FormattingEnabled = True
        Me.cb_supplier_stats.Location = New System.Drawing.Point(381, 40)
        Me.cb_supplier_stats.Name = "cb_supplier_stats"
        Me.cb_supplier_stats.Size = New System.Drawing.Size(224, 24)
        Me.cb_supplier_stats.TabIndex = 21
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(319, 44)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(56, 15)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Supplier:"
        '
        'cb_department
        '
        Me.cb_department.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_department.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_department.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_department.ForeColor = System.Drawing.Color.White
        Me.cb_department.FormattingEnabled = True
        Me.cb_department.Location = New System.Drawing.Point(381, 70)
        Me.cb_department.Name = "cb_department"
        Me.cb_department.Size = New System.Drawing.Size(224, 24)
        Me.cb_department.TabIndex = 19
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(300, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 15)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Department:"
        '
        'stats_to
        '
        Me.stats_to.CustomFormat = "dd/MM/yyyy HH:mm:ss"
        Me.stats_to.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stats_to.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.stats_to.Location = New System.Drawing.Point(93, 44)
        Me.stats_to.Name = "stats_to"
        Me.stats_to.Size = New System.Drawing.Size(160, 22)
        Me.stats_to.TabIndex = 17
        '
        'stats_from
        '
        Me.stats_from.CustomFormat = "dd/MM/yyyy HH:mm:ss"
        Me.stats_from.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stats_from.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.stats_from.Location = New System.Drawing.Point(93, 12)
        Me.stats_from.Name = "stats_from"
        Me.stats_from.Size = New System.Drawing.Size(160, 22)
        Me.stats_from.TabIndex = 16
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(463, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(305, 15)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Shows detailed sales statistics for a given time period."
        '
        'cb_report_type
        '
        Me.cb_report_type.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_report_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_report_type.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_report_type.ForeColor = System.Drawing.Color.White
        Me.cb_report_type.FormattingEnabled = True
        Me.cb_report_type.Items.AddRange(New Object() {"Sort top selling", "Sort worst selling", "Stock with zero sales"})
        Me.cb_report_type.Location = New System.Drawing.Point(92, 74)
        Me.cb_report_type.Name = "cb_report_type"
        Me.cb_report_type.Size = New System.Drawing.Size(182, 24)
        Me.cb_report_type.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(15, 78)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 15)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Report type:"
        '
        'cb_item_count
        '
        Me.cb_item_count.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_item_count.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_item_count.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_item_count.ForeColor = System.Drawing.Color.White
        Me.cb_item_count.FormattingEnabled = True
        Me.cb_item_count.Items.AddRange(New Object() {"5", "10", "20", "50", "All"})
        Me.cb_item_count.Location = New System.Drawing.Point(381, 10)
        Me.cb_item_count.Name = "cb_item_count"
        Me.cb_item_count.Size = New System.Drawing.Size(64, 24)
        Me.cb_item_count.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(283, 14)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(92, 15)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Items To Show:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(23, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Report To:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Report From:"
        '
        'btn_stats
        '
        Me.btn_stats.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_stats.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_stats.Font = New System.Drawing.Font("Arial", 10.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_stats.ForeColor = System.Drawing.Color.White
        Me.btn_stats.Image = CType(resources.GetObject("btn_stats.Image"), System.Drawing.Image)
        Me.btn_stats.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_stats.Location = New System.Drawing.Point(623, 72)
        Me.btn_stats.Name = "btn_stats"
        Me.btn_stats.Size = New System.Drawing.Size(145, 54)
        Me.btn_stats.TabIndex = 3
        Me.btn_stats.Text = "Run Report!"
        Me.btn_stats.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_stats.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage2.Controls.Add(Me.check_limit_full_inv)
        Me.TabPage2.Controls.Add(Me.check_round_bulk)
        Me.TabPage2.Controls.Add(Me.btn_po)
        Me.TabPage2.Controls.Add(Me.lab_reorder_pleasewait)
        Me.TabPage2.Controls.Add(Me.check_reorder_only)
        Me.TabPage2.Controls.Add(Me.check_our_code)
        Me.TabPage2.Controls.Add(Me.check_supplier_code)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.cb_restock)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.cb_suppliers)
        Me.TabPage2.Controls.Add(Me.btn_reorder)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(869, 132)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Stock Reorder"
        '
        'check_limit_full_inv
        '
        Me.check_limit_full_inv.AutoSize = True
        Me.check_limit_full_inv.Enabled = False
        Me.check_limit_full_inv.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_limit_full_inv.ForeColor = System.Drawing.Color.Black
        Me.check_limit_full_inv.Location = New System.Drawing.Point(146, 104)
        Me.check_limit_full_inv.Name = "check_limit_full_inv"
        Me.check_limit_full_inv.Size = New System.Drawing.Size(202, 19)
        Me.check_limit_full_inv.TabIndex = 26
        Me.check_limit_full_inv.Text = "Do not exceed full inventory level"
        Me.check_limit_full_inv.UseVisualStyleBackColor = True
        '
        'check_round_bulk
        '
        Me.check_round_bulk.AutoSize = True
        Me.check_round_bulk.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_round_bulk.ForeColor = System.Drawing.Color.Black
        Me.check_round_bulk.Location = New System.Drawing.Point(146, 79)
        Me.check_round_bulk.Name = "check_round_bulk"
        Me.check_round_bulk.Size = New System.Drawing.Size(188, 19)
        Me.check_round_bulk.TabIndex = 25
        Me.check_round_bulk.Text = "Round to nearest box quantity"
        Me.check_round_bulk.UseVisualStyleBackColor = True
        '
        'btn_po
        '
        Me.btn_po.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_po.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_po.Image = CType(resources.GetObject("btn_po.Image"), System.Drawing.Image)
        Me.btn_po.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_po.Location = New System.Drawing.Point(623, 23)
        Me.btn_po.Name = "btn_po"
        Me.btn_po.Size = New System.Drawing.Size(145, 42)
        Me.btn_po.TabIndex = 24
        Me.btn_po.Text = "Purchase Orders"
        Me.btn_po.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_po.UseVisualStyleBackColor = True
        '
        'lab_reorder_pleasewait
        '
        Me.lab_reorder_pleasewait.AutoSize = True
        Me.lab_reorder_pleasewait.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_reorder_pleasewait.ForeColor = System.Drawing.Color.LimeGreen
        Me.lab_reorder_pleasewait.Location = New System.Drawing.Point(18, 89)
        Me.lab_reorder_pleasewait.Name = "lab_reorder_pleasewait"
        Me.lab_reorder_pleasewait.Size = New System.Drawing.Size(106, 18)
        Me.lab_reorder_pleasewait.TabIndex = 23
        Me.lab_reorder_pleasewait.Text = "Please wait..."
        Me.lab_reorder_pleasewait.Visible = False
        '
        'check_reorder_only
        '
        Me.check_reorder_only.AutoSize = True
        Me.check_reorder_only.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_reorder_only.ForeColor = System.Drawing.Color.Black
        Me.check_reorder_only.Location = New System.Drawing.Point(389, 79)
        Me.check_reorder_only.Name = "check_reorder_only"
        Me.check_reorder_only.Size = New System.Drawing.Size(170, 19)
        Me.check_reorder_only.TabIndex = 14
        Me.check_reorder_only.Text = "Show reorder quantity only"
        Me.check_reorder_only.UseVisualStyleBackColor = True
        '
        'check_our_code
        '
        Me.check_our_code.AutoSize = True
        Me.check_our_code.Checked = True
        Me.check_our_code.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check_our_code.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_our_code.ForeColor = System.Drawing.Color.Black
        Me.check_our_code.Location = New System.Drawing.Point(389, 53)
        Me.check_our_code.Name = "check_our_code"
        Me.check_our_code.Size = New System.Drawing.Size(140, 19)
        Me.check_our_code.TabIndex = 13
        Me.check_our_code.Text = "Show our stock code"
        Me.check_our_code.UseVisualStyleBackColor = True
        '
        'check_supplier_code
        '
        Me.check_supplier_code.AutoSize = True
        Me.check_supplier_code.Checked = True
        Me.check_supplier_code.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check_supplier_code.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_supplier_code.ForeColor = System.Drawing.Color.Black
        Me.check_supplier_code.Location = New System.Drawing.Point(389, 27)
        Me.check_supplier_code.Name = "check_supplier_code"
        Me.check_supplier_code.Size = New System.Drawing.Size(176, 19)
        Me.check_supplier_code.TabIndex = 12
        Me.check_supplier_code.Text = "Show supplier's stock code"
        Me.check_supplier_code.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(411, 3)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(357, 15)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Shows stock reorder requirements for all or individual suppliers."
        '
        'cb_restock
        '
        Me.cb_restock.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_restock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_restock.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_restock.ForeColor = System.Drawing.Color.White
        Me.cb_restock.FormattingEnabled = True
        Me.cb_restock.Items.AddRange(New Object() {"To Full Inventory", "To Reorder Level"})
        Me.cb_restock.Location = New System.Drawing.Point(146, 10)
        Me.cb_restock.Name = "cb_restock"
        Me.cb_restock.Size = New System.Drawing.Size(166, 24)
        Me.cb_restock.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(56, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 15)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Restock Type:"
        '
        'cb_suppliers
        '
        Me.cb_suppliers.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_suppliers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_suppliers.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_suppliers.ForeColor = System.Drawing.Color.White
        Me.cb_suppliers.FormattingEnabled = True
        Me.cb_suppliers.Location = New System.Drawing.Point(146, 40)
        Me.cb_suppliers.Name = "cb_suppliers"
        Me.cb_suppliers.Size = New System.Drawing.Size(226, 24)
        Me.cb_suppliers.TabIndex = 7
        '
        'btn_reorder
        '
        Me.btn_reorder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_reorder.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_reorder.Font = New System.Drawing.Font("Arial", 10.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_reorder.ForeColor = System.Drawing.Color.White
        Me.btn_reorder.Image = CType(resources.GetObject("btn_reorder.Image"), System.Drawing.Image)
        Me.btn_reorder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_reorder.Location = New System.Drawing.Point(623, 72)
        Me.btn_reorder.Name = "btn_reorder"
        Me.btn_reorder.Size = New System.Drawing.Size(145, 54)
        Me.btn_reorder.TabIndex = 2
        Me.btn_reorder.Text = "Run Report!"
        Me.btn_reorder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_reorder.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(23, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Report For Supplier:"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Gainsboro
        Me.TabPage1.Controls.Add(Me.check_nosale)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.cb_terminal)
        Me.TabPage1.Controls.Add(Me.check_custom_3)
        Me.TabPage1.Controls.Add(Me.check_custom_2)
        Me.TabPage1.Controls.Add(Me.check_custom_1)
        Me.TabPage1.Controls.Add(Me.check_user_name)
        Me.TabPage1.Controls.Add(Me.check_customer_name)
        Me.TabPage1.Controls.Add(Me.check_payment_totals)
        Me.TabPage1.Controls.Add(Me.check_vat_breakdown)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.cb_customer)
        Me.TabPage1.Controls.Add(Me.till_date_to)
        Me.TabPage1.Controls.Add(Me.till_date_from)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.cb_show_users)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.btn_show_detail)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.btn_till)
        Me.TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(869, 132)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Till Sales"
        '
        'check_nosale
        '
        Me.check_nosale.AutoSize = True
        Me.check_nosale.Checked = True
        Me.check_nosale.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check_nosale.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_nosale.ForeColor = System.Drawing.Color.Black
        Me.check_nosale.Location = New System.Drawing.Point(449, 51)
        Me.check_nosale.Name = "check_nosale"
        Me.check_nosale.Size = New System.Drawing.Size(152, 19)
        Me.check_nosale.TabIndex = 26
        Me.check_nosale.Text = "Show NO SALE entries"
        Me.check_nosale.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(307, 102)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(76, 15)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "For terminal:"
        '
        'cb_terminal
        '
        Me.cb_terminal.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_terminal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_terminal.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_terminal.ForeColor = System.Drawing.Color.White
        Me.cb_terminal.FormattingEnabled = True
        Me.cb_terminal.Items.AddRange(New Object() {"All", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cb_terminal.Location = New System.Drawing.Point(389, 98)
        Me.cb_terminal.Name = "cb_terminal"
        Me.cb_terminal.Size = New System.Drawing.Size(54, 24)
        Me.cb_terminal.TabIndex = 24
        '
        'check_custom_3
        '
        Me.check_custom_3.AutoSize = True
        Me.check_custom_3.Checked = True
        Me.check_custom_3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check_custom_3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_custom_3.ForeColor = System.Drawing.Color.Black
        Me.check_custom_3.Location = New System.Drawing.Point(623, 51)
        Me.check_custom_3.Name = "check_custom_3"
        Me.check_custom_3.Size = New System.Drawing.Size(111, 19)
        Me.check_custom_3.TabIndex = 23
        Me.check_custom_3.Text = "Show custom 3"
        Me.check_custom_3.UseVisualStyleBackColor = True
        Me.check_custom_3.Visible = False
        '
        'check_custom_2
        '
        Me.check_custom_2.AutoSize = True
        Me.check_custom_2.Checked = True
        Me.check_custom_2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check_custom_2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_custom_2.ForeColor = System.Drawing.Color.Black
        Me.check_custom_2.Location = New System.Drawing.Point(623, 30)
        Me.check_custom_2.Name = "check_custom_2"
        Me.check_custom_2.Size = New System.Drawing.Size(111, 19)
        Me.check_custom_2.TabIndex = 22
        Me.check_custom_2.Text = "Show custom 2"
        Me.check_custom_2.UseVisualStyleBackColor = True
        Me.check_custom_2.Visible = False
        '
        'check_custom_1
        '
        Me.check_custom_1.AutoSize = True
        Me.check_custom_1.Checked = True
        Me.check_custom_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check_custom_1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_custom_1.ForeColor = System.Drawing.Color.Black
        Me.check_custom_1.Location = New System.Drawing.Point(623, 10)
        Me.check_custom_1.Name = "check_custom_1"
        Me.check_custom_1.Size = New System.Drawing.Size(111, 19)
        Me.check_custom_1.TabIndex = 21
        Me.check_custom_1.Text = "Show custom 1"
        Me.check_custom_1.UseVisualStyleBackColor = True
        Me.check_custom_1.Visible = False
        '
        'check_user_name
        '
        Me.check_user_name.AutoSize = True
        Me.check_user_name.Checked = True
        Me.check_user_name.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check_user_name.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_user_name.ForeColor = System.Drawing.Color.Black
        Me.check_user_name.Location = New System.Drawing.Point(449, 30)
        Me.check_user_name.Name = "check_user_name"
        Me.check_user_name.Size = New System.Drawing.Size(127, 19)
        Me.check_user_name.TabIndex = 20
        Me.check_user_name.Text = "Show user names"
        Me.check_user_name.UseVisualStyleBackColor = True
        '
        'check_customer_name
        '
        Me.check_customer_name.AutoSize = True
        Me.check_customer_name.Checked = True
        Me.check_customer_name.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check_customer_name.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_customer_name.ForeColor = System.Drawing.Color.Black
        Me.check_customer_name.Location = New System.Drawing.Point(449, 10)
        Me.check_customer_name.Name = "check_customer_name"
        Me.check_customer_name.Size = New System.Drawing.Size(154, 19)
        Me.check_customer_name.TabIndex = 19
        Me.check_customer_name.Text = "Show customer names"
        Me.check_customer_name.UseVisualStyleBackColor = True
        '
        'check_payment_totals
        '
        Me.check_payment_totals.AutoSize = True
        Me.check_payment_totals.Checked = True
        Me.check_payment_totals.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check_payment_totals.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_payment_totals.ForeColor = System.Drawing.Color.Black
        Me.check_payment_totals.Location = New System.Drawing.Point(284, 30)
        Me.check_payment_totals.Name = "check_payment_totals"
        Me.check_payment_totals.Size = New System.Drawing.Size(146, 19)
        Me.check_payment_totals.TabIndex = 18
        Me.check_payment_totals.Text = "Show payment values"
        Me.check_payment_totals.UseVisualStyleBackColor = True
        '
        'check_vat_breakdown
        '
        Me.check_vat_breakdown.AutoSize = True
        Me.check_vat_breakdown.Checked = True
        Me.check_vat_breakdown.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check_vat_breakdown.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_vat_breakdown.ForeColor = System.Drawing.Color.Black
        Me.check_vat_breakdown.Location = New System.Drawing.Point(284, 10)
        Me.check_vat_breakdown.Name = "check_vat_breakdown"
        Me.check_vat_breakdown.Size = New System.Drawing.Size(145, 19)
        Me.check_vat_breakdown.TabIndex = 17
        Me.check_vat_breakdown.Text = "Show VAT breakdown"
        Me.check_vat_breakdown.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(12, 102)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(83, 15)
        Me.Label19.TabIndex = 16
        Me.Label19.Text = "For customer:"
        '
        'cb_customer
        '
        Me.cb_customer.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_customer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_customer.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_customer.ForeColor = System.Drawing.Color.White
        Me.cb_customer.FormattingEnabled = True
        Me.cb_customer.Location = New System.Drawing.Point(101, 98)
        Me.cb_customer.Name = "cb_customer"
        Me.cb_customer.Size = New System.Drawing.Size(191, 24)
        Me.cb_customer.TabIndex = 15
        '
        'till_date_to
        '
        Me.till_date_to.CustomFormat = "dd/MM/yyyy HH:mm:ss"
        Me.till_date_to.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.till_date_to.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.till_date_to.Location = New System.Drawing.Point(101, 38)
        Me.till_date_to.Name = "till_date_to"
        Me.till_date_to.Size = New System.Drawing.Size(160, 22)
        Me.till_date_to.TabIndex = 14
        '
        'till_date_from
        '
        Me.till_date_from.CustomFormat = ""
        Me.till_date_from.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.till_date_from.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.till_date_from.Location = New System.Drawing.Point(101, 11)
        Me.till_date_from.Name = "till_date_from"
        Me.till_date_from.Size = New System.Drawing.Size(160, 22)
        Me.till_date_from.TabIndex = 11
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(39, 71)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 15)
        Me.Label16.TabIndex = 13
        Me.Label16.Text = "For user:"
        '
        'cb_show_users
        '
        Me.cb_show_users.BackColor = System.Drawing.Color.RoyalBlue
        Me.cb_show_users.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_show_users.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_show_users.ForeColor = System.Drawing.Color.White
        Me.cb_show_users.FormattingEnabled = True
        Me.cb_show_users.Location = New System.Drawing.Point(101, 68)
        Me.cb_show_users.Name = "cb_show_users"
        Me.cb_show_users.Size = New System.Drawing.Size(191, 24)
        Me.cb_show_users.TabIndex = 12
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(31, 42)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 15)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Report To:"
        '
        'btn_show_detail
        '
        Me.btn_show_detail.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_show_detail.Enabled = False
        Me.btn_show_detail.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_show_detail.ForeColor = System.Drawing.Color.White
        Me.btn_show_detail.Image = CType(resources.GetObject("btn_show_detail.Image"), System.Drawing.Image)
        Me.btn_show_detail.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_show_detail.Location = New System.Drawing.Point(453, 72)
        Me.btn_show_detail.Name = "btn_show_detail"
        Me.btn_show_detail.Padding = New System.Windows.Forms.Padding(3)
        Me.btn_show_detail.Size = New System.Drawing.Size(164, 54)
        Me.btn_show_detail.TabIndex = 7
        Me.btn_show_detail.Text = "Show Details"
        Me.btn_show_detail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_show_detail.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Report From:"
        '
        'btn_till
        '
        Me.btn_till.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_till.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_till.Font = New System.Drawing.Font("Arial", 10.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_till.ForeColor = System.Drawing.Color.White
        Me.btn_till.Image = CType(resources.GetObject("btn_till.Image"), System.Drawing.Image)
        Me.btn_till.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_till.Location = New System.Drawing.Point(716, 72)
        Me.btn_till.Name = "btn_till"
        Me.btn_till.Size = New System.Drawing.Size(145, 54)
        Me.btn_till.TabIndex = 3
        Me.btn_till.Text = "Run Report!"
        Me.btn_till.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_till.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(10, 3)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(877, 161)
        Me.TabControl1.TabIndex = 5
        '
        'check_show_warehouse
        '
        Me.check_show_warehouse.AutoSize = True
        Me.check_show_warehouse.Checked = True
        Me.check_show_warehouse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check_show_warehouse.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_show_warehouse.ForeColor = System.Drawing.Color.Black
        Me.check_show_warehouse.Location = New System.Drawing.Point(338, 50)
        Me.check_show_warehouse.Name = "check_show_warehouse"
        Me.check_show_warehouse.Size = New System.Drawing.Size(189, 19)
        Me.check_show_warehouse.TabIndex = 25
        Me.check_show_warehouse.Text = "Show warehouse stock levels"
        Me.check_show_warehouse.UseVisualStyleBackColor = True
        '
        'reports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(877, 615)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.ToolStrip5)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "reports"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DalvoRia - Reports Manager"
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
