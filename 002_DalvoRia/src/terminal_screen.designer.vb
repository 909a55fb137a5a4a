Partial Class terminal_screen
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"Checkout item 1"}, -1, System.Drawing.Color.White, System.Drawing.Color.SteelBlue, Nothing)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"Checkout item 2"}, -1, System.Drawing.Color.White, System.Drawing.Color.RoyalBlue, Nothing)
        Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(terminal_screen))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_admin = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_reports = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_accounts = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_about = New System.Windows.Forms.ToolStripButton
        Me.btn_shutdown = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_login = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.lab_user = New System.Windows.Forms.ToolStripLabel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel
        Me.btn_interrupt = New System.Windows.Forms.Button
        Me.txt_total_small = New System.Windows.Forms.TextBox
        Me.txt_total = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.Label2 = New System.Windows.Forms.Label
        Me.txt_description = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.txt_code = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txt_quantity = New System.Windows.Forms.TextBox
        Me.txt_price = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.btn_z = New System.Windows.Forms.Button
        Me.btn_amend_price = New System.Windows.Forms.Button
        Me.btn_amend_quantity = New System.Windows.Forms.Button
        Me.btn_clear = New System.Windows.Forms.Button
        Me.btn_discount = New System.Windows.Forms.Button
        Me.btn_last_print = New System.Windows.Forms.Button
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.btn_sale_mode = New System.Windows.Forms.Button
        Me.btn_manual = New System.Windows.Forms.Button
        Me.btn_nextquan = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel
        Me.btn_custom = New System.Windows.Forms.Button
        Me.btn_complete = New System.Windows.Forms.Button
        Me.btn_ud1 = New System.Windows.Forms.Button
        Me.btn_ud7 = New System.Windows.Forms.Button
        Me.btn_ud2 = New System.Windows.Forms.Button
        Me.btn_ud3 = New System.Windows.Forms.Button
        Me.btn_ud4 = New System.Windows.Forms.Button
        Me.btn_ud5 = New System.Windows.Forms.Button
        Me.btn_ud6 = New System.Windows.Forms.Button
        Me.btn_ud8 = New System.Windows.Forms.Button
        Me.btn_ud9 = New System.Windows.Forms.Button
        Me.btn_ud10 = New System.Windows.Forms.Button
        Me.btn_ud11 = New System.Windows.Forms.Button
        Me.btn_ud12 = New System.Windows.Forms.Button
        Me.cb_ud_set = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel
        Me.gb_scanner = New System.Windows.Forms.GroupBox
        Me.txt_input = New System.Windows.Forms.TextBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.lab_drawer_status = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lab_mode = New System.Windows.Forms.TextBox
        Me.panel_eeo = New System.Windows.Forms.Panel
        Me.lab_last_sync = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lab_eeonline_status = New System.Windows.Forms.Label
        Me.printer_port = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer_timeout = New System.Windows.Forms.Timer(Me.components)
        Me.timer_display = New System.Windows.Forms.Timer(Me.components)
        Me.display_port = New System.IO.Ports.SerialPort(Me.components)
        Me.timer_scan = New System.Windows.Forms.Timer(Me.components)
        Me.timer_printer_monitor = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.timer_character = New System.Windows.Forms.Timer(Me.components)
        Me.timer_opos_drawer = New System.Windows.Forms.Timer(Me.components)
        Me.timer_auto_login = New System.Windows.Forms.Timer(Me.components)
        Me.A4Receipt = New System.Drawing.Printing.PrintDocument
        Me.EEOnlineWorker = New System.ComponentModel.BackgroundWorker
        Me.test_timer = New System.Windows.Forms.Timer(Me.components)
        Me.HQSyncTimer = New System.Windows.Forms.Timer(Me.components)
        Me.HQWorker = New System.ComponentModel.BackgroundWorker
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        Me.gb_scanner.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.panel_eeo.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.btn_admin, Me.ToolStripSeparator1, Me.btn_reports, Me.ToolStripSeparator4, Me.ToolStripSeparator3, Me.btn_accounts, Me.ToolStripSeparator5, Me.btn_about, Me.btn_shutdown, Me.ToolStripSeparator6, Me.btn_login, Me.ToolStripSeparator7, Me.ToolStripSeparator8, Me.lab_user})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 692)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1008, 40)
        Me.ToolStrip1.TabIndex = 43
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 40)
        '
        'btn_admin
        '
        Me.btn_admin.AutoSize = False
        Me.btn_admin.AutoToolTip = False
        Me.btn_admin.BackColor = System.Drawing.Color.Transparent
        Me.btn_admin.Enabled = False
        Me.btn_admin.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_admin.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_admin.Image = CType(resources.GetObject("btn_admin.Image"), System.Drawing.Image)
        Me.btn_admin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_admin.Name = "btn_admin"
        Me.btn_admin.Size = New System.Drawing.Size(127, 37)
        Me.btn_admin.Text = "System Admin"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 40)
        '
        'btn_reports
        '
        Me.btn_reports.AutoSize = False
        Me.btn_reports.AutoToolTip = False
        Me.btn_reports.BackColor = System.Drawing.Color.Transparent
        Me.btn_reports.Enabled = False
        Me.btn_reports.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_reports.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_reports.Image = CType(resources.GetObject("btn_reports.Image"), System.Drawing.Image)
        Me.btn_reports.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_reports.Name = "btn_reports"
        Me.btn_reports.Size = New System.Drawing.Size(84, 37)
        Me.btn_reports.Text = "Reports"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 40)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 40)
        '
        'btn_accounts
        '
        Me.btn_accounts.AutoToolTip = False
        Me.btn_accounts.Enabled = False
        Me.btn_accounts.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_accounts.Image = CType(resources.GetObject("btn_accounts.Image"), System.Drawing.Image)
        Me.btn_accounts.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_accounts.Name = "btn_accounts"
        Me.btn_accounts.Size = New System.Drawing.Size(93, 37)
        Me.btn_accounts.Text = "Accounts"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 40)
        '
        'btn_about
        '
        Me.btn_about.AutoToolTip = False
        Me.btn_about.BackColor = System.Drawing.Color.Transparent
        Me.btn_about.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_about.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_about.Image = CType(resources.GetObject("btn_about.Image"), System.Drawing.Image)
        Me.btn_about.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_about.Name = "btn_about"
        Me.btn_about.Size = New System.Drawing.Size(73, 37)
        Me.btn_about.Text = "About"
        '
        'btn_shutdown
        '
        Me.btn_shutdown.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_shutdown.AutoToolTip = False
        Me.btn_shutdown.BackColor = System.Drawing.Color.Transparent
        Me.btn_shutdown.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_shutdown.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_shutdown.Image = CType(resources.GetObject("btn_shutdown.Image"), System.Drawing.Image)
        Me.btn_shutdown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_shutdown.Name = "btn_shutdown"
        Me.btn_shutdown.Size = New System.Drawing.Size(100, 37)
        Me.btn_shutdown.Text = "Shutdown"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 40)
        '
        'btn_login
        '
        Me.btn_login.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_login.AutoToolTip = False
        Me.btn_login.BackColor = System.Drawing.Color.Transparent
        Me.btn_login.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_login.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_login.Image = CType(resources.GetObject("btn_login.Image"), System.Drawing.Image)
        Me.btn_login.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_login.Name = "btn_login"
        Me.btn_login.Size = New System.Drawing.Size(72, 37)
        Me.btn_login.Text = "Login"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 40)
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 40)
        '
        'lab_user
        '
        Me.lab_user.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_user.Name = "lab_user"
        Me.lab_user.Size = New System.Drawing.Size(77, 37)
        Me.lab_user.Text = "User: None"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Gainsboro
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 61.75266!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 38.24734!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox3, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ListView1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel7, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel8, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.panel_eeo, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 85.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 692)
        Me.TableLayoutPanel1.TabIndex = 44
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TableLayoutPanel9)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.RoyalBlue
        Me.GroupBox3.Location = New System.Drawing.Point(628, 3)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(6, 0, 6, 3)
        Me.GroupBox3.Size = New System.Drawing.Size(374, 80)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Checkout Total"
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.ColumnCount = 2
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel9.Controls.Add(Me.btn_interrupt, 1, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.txt_total_small, 1, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.txt_total, 0, 0)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(6, 16)
        Me.TableLayoutPanel9.Margin = New System.Windows.Forms.Padding(10)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 2
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(362, 61)
        Me.TableLayoutPanel9.TabIndex = 0
        '
        'btn_interrupt
        '
        Me.btn_interrupt.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_interrupt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_interrupt.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_interrupt.ForeColor = System.Drawing.Color.White
        Me.btn_interrupt.Location = New System.Drawing.Point(220, 3)
        Me.btn_interrupt.Name = "btn_interrupt"
        Me.btn_interrupt.Size = New System.Drawing.Size(139, 24)
        Me.btn_interrupt.TabIndex = 47
        Me.btn_interrupt.Text = "Sale Interrupt"
        Me.btn_interrupt.UseVisualStyleBackColor = False
        '
        'txt_total_small
        '
        Me.txt_total_small.BackColor = System.Drawing.Color.White
        Me.txt_total_small.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_total_small.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt_total_small.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_total_small.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_total_small.ForeColor = System.Drawing.Color.MediumSeaGreen
        Me.txt_total_small.Location = New System.Drawing.Point(220, 33)
        Me.txt_total_small.Name = "txt_total_small"
        Me.txt_total_small.ReadOnly = True
        Me.txt_total_small.Size = New System.Drawing.Size(139, 22)
        Me.txt_total_small.TabIndex = 48
        Me.txt_total_small.Text = "£0.00"
        Me.txt_total_small.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_total
        '
        Me.txt_total.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txt_total.BackColor = System.Drawing.Color.White
        Me.txt_total.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_total.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt_total.Font = New System.Drawing.Font("Arial", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_total.ForeColor = System.Drawing.Color.MediumSeaGreen
        Me.txt_total.Location = New System.Drawing.Point(29, 10)
        Me.txt_total.Name = "txt_total"
        Me.txt_total.ReadOnly = True
        Me.TableLayoutPanel9.SetRowSpan(Me.txt_total, 2)
        Me.txt_total.Size = New System.Drawing.Size(159, 41)
        Me.txt_total.TabIndex = 49
        Me.txt_total.Text = "£0.00"
        Me.txt_total.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel5)
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel4)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.GroupBox1.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(610, 80)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Selected Item Info"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 77.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.txt_description, 1, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(6, 48)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(598, 29)
        Me.TableLayoutPanel5.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(0, 3)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Description:"
        '
        'txt_description
        '
        Me.txt_description.BackColor = System.Drawing.Color.White
        Me.txt_description.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_description.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_description.ForeColor = System.Drawing.Color.ForestGreen
        Me.txt_description.Location = New System.Drawing.Point(77, 0)
        Me.txt_description.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_description.Name = "txt_description"
        Me.txt_description.ReadOnly = True
        Me.txt_description.Size = New System.Drawing.Size(521, 22)
        Me.txt_description.TabIndex = 4
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 8
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 77.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 146.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 62.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.txt_code, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label3, 3, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label4, 6, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.txt_quantity, 7, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.txt_price, 4, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(6, 19)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(598, 28)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'txt_code
        '
        Me.txt_code.BackColor = System.Drawing.Color.White
        Me.txt_code.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_code.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_code.ForeColor = System.Drawing.Color.ForestGreen
        Me.txt_code.Location = New System.Drawing.Point(77, 0)
        Me.txt_code.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_code.Name = "txt_code"
        Me.txt_code.ReadOnly = True
        Me.txt_code.Size = New System.Drawing.Size(146, 22)
        Me.txt_code.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(0, 3)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Stock Code:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(303, 3)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 15)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Price:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(486, 3)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 15)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Quantity:"
        '
        'txt_quantity
        '
        Me.txt_quantity.BackColor = System.Drawing.Color.White
        Me.txt_quantity.Dock = System.Windows.Forms.DockStyle.Top
        Me.txt_quantity.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_quantity.ForeColor = System.Drawing.Color.ForestGreen
        Me.txt_quantity.Location = New System.Drawing.Point(544, 0)
        Me.txt_quantity.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_quantity.Name = "txt_quantity"
        Me.txt_quantity.ReadOnly = True
        Me.txt_quantity.Size = New System.Drawing.Size(54, 22)
        Me.txt_quantity.TabIndex = 8
        Me.txt_quantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_price
        '
        Me.txt_price.BackColor = System.Drawing.Color.White
        Me.txt_price.Dock = System.Windows.Forms.DockStyle.Top
        Me.txt_price.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_price.ForeColor = System.Drawing.Color.ForestGreen
        Me.txt_price.Location = New System.Drawing.Point(344, 0)
        Me.txt_price.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_price.Name = "txt_price"
        Me.txt_price.ReadOnly = True
        Me.txt_price.Size = New System.Drawing.Size(62, 22)
        Me.txt_price.TabIndex = 9
        Me.txt_price.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Gainsboro
        Me.TableLayoutPanel2.ColumnCount = 6
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.22594!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.27197!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.5272!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.57322!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 22.80335!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.38912!))
        Me.TableLayoutPanel2.Controls.Add(Me.btn_z, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_amend_price, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_amend_quantity, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_clear, 5, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_discount, 4, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_last_print, 3, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 615)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(616, 74)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'btn_z
        '
        Me.btn_z.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_z.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_z.Enabled = False
        Me.btn_z.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_z.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_z.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_z.ForeColor = System.Drawing.Color.White
        Me.btn_z.Location = New System.Drawing.Point(3, 3)
        Me.btn_z.Name = "btn_z"
        Me.btn_z.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btn_z.Size = New System.Drawing.Size(81, 68)
        Me.btn_z.TabIndex = 49
        Me.btn_z.Text = "Z Report"
        Me.btn_z.UseVisualStyleBackColor = False
        '
        'btn_amend_price
        '
        Me.btn_amend_price.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_amend_price.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_amend_price.Enabled = False
        Me.btn_amend_price.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_amend_price.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_amend_price.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_amend_price.ForeColor = System.Drawing.Color.White
        Me.btn_amend_price.Location = New System.Drawing.Point(90, 3)
        Me.btn_amend_price.Name = "btn_amend_price"
        Me.btn_amend_price.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btn_amend_price.Size = New System.Drawing.Size(88, 68)
        Me.btn_amend_price.TabIndex = 38
        Me.btn_amend_price.Text = "Amend Price"
        Me.btn_amend_price.UseVisualStyleBackColor = False
        '
        'btn_amend_quantity
        '
        Me.btn_amend_quantity.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_amend_quantity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_amend_quantity.Enabled = False
        Me.btn_amend_quantity.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_amend_quantity.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_amend_quantity.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_amend_quantity.ForeColor = System.Drawing.Color.White
        Me.btn_amend_quantity.Location = New System.Drawing.Point(184, 3)
        Me.btn_amend_quantity.Name = "btn_amend_quantity"
        Me.btn_amend_quantity.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btn_amend_quantity.Size = New System.Drawing.Size(96, 68)
        Me.btn_amend_quantity.TabIndex = 37
        Me.btn_amend_quantity.Text = "Amend Quantity"
        Me.btn_amend_quantity.UseVisualStyleBackColor = False
        '
        'btn_clear
        '
        Me.btn_clear.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_clear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_clear.Enabled = False
        Me.btn_clear.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_clear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_clear.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_clear.ForeColor = System.Drawing.Color.White
        Me.btn_clear.Location = New System.Drawing.Point(534, 3)
        Me.btn_clear.Name = "btn_clear"
        Me.btn_clear.Size = New System.Drawing.Size(79, 68)
        Me.btn_clear.TabIndex = 48
        Me.btn_clear.Text = "VOID"
        Me.btn_clear.UseVisualStyleBackColor = False
        '
        'btn_discount
        '
        Me.btn_discount.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_discount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_discount.Enabled = False
        Me.btn_discount.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_discount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_discount.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_discount.ForeColor = System.Drawing.Color.White
        Me.btn_discount.Location = New System.Drawing.Point(394, 3)
        Me.btn_discount.Name = "btn_discount"
        Me.btn_discount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btn_discount.Size = New System.Drawing.Size(134, 68)
        Me.btn_discount.TabIndex = 46
        Me.btn_discount.Text = "Apply Global Discount"
        Me.btn_discount.UseVisualStyleBackColor = False
        '
        'btn_last_print
        '
        Me.btn_last_print.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_last_print.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_last_print.Enabled = False
        Me.btn_last_print.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_last_print.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_last_print.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_last_print.ForeColor = System.Drawing.Color.White
        Me.btn_last_print.Location = New System.Drawing.Point(286, 3)
        Me.btn_last_print.Name = "btn_last_print"
        Me.btn_last_print.Size = New System.Drawing.Size(102, 68)
        Me.btn_last_print.TabIndex = 47
        Me.btn_last_print.Text = "Print Last Receipt"
        Me.btn_last_print.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33444!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33444!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33112!))
        Me.TableLayoutPanel3.Controls.Add(Me.btn_sale_mode, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btn_manual, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btn_nextquan, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(625, 615)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(380, 74)
        Me.TableLayoutPanel3.TabIndex = 1
        '
        'btn_sale_mode
        '
        Me.btn_sale_mode.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_sale_mode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_sale_mode.Enabled = False
        Me.btn_sale_mode.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_sale_mode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_sale_mode.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_sale_mode.ForeColor = System.Drawing.Color.White
        Me.btn_sale_mode.Location = New System.Drawing.Point(255, 3)
        Me.btn_sale_mode.Name = "btn_sale_mode"
        Me.btn_sale_mode.Size = New System.Drawing.Size(122, 68)
        Me.btn_sale_mode.TabIndex = 47
        Me.btn_sale_mode.Text = "Sale"
        Me.btn_sale_mode.UseVisualStyleBackColor = False
        '
        'btn_manual
        '
        Me.btn_manual.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_manual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_manual.Enabled = False
        Me.btn_manual.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_manual.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_manual.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_manual.ForeColor = System.Drawing.Color.White
        Me.btn_manual.Location = New System.Drawing.Point(129, 3)
        Me.btn_manual.Name = "btn_manual"
        Me.btn_manual.Size = New System.Drawing.Size(120, 68)
        Me.btn_manual.TabIndex = 46
        Me.btn_manual.Text = "Stock Search"
        Me.btn_manual.UseVisualStyleBackColor = False
        '
        'btn_nextquan
        '
        Me.btn_nextquan.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_nextquan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_nextquan.Enabled = False
        Me.btn_nextquan.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_nextquan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_nextquan.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_nextquan.ForeColor = System.Drawing.Color.White
        Me.btn_nextquan.Location = New System.Drawing.Point(3, 3)
        Me.btn_nextquan.Name = "btn_nextquan"
        Me.btn_nextquan.Size = New System.Drawing.Size(120, 68)
        Me.btn_nextquan.TabIndex = 10
        Me.btn_nextquan.Text = "Next Item Quantity"
        Me.btn_nextquan.UseVisualStyleBackColor = False
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.Color.Black
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.ForeColor = System.Drawing.Color.White
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2})
        Me.ListView1.Location = New System.Drawing.Point(6, 92)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(6)
        Me.ListView1.Name = "ListView1"
        Me.TableLayoutPanel1.SetRowSpan(Me.ListView1, 2)
        Me.ListView1.Size = New System.Drawing.Size(610, 484)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 6
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Description"
        Me.ColumnHeader1.Width = 266
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Qty"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader2.Width = 47
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Unit"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Total"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 73
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(1, 20)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 2
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.btn_custom, 0, 7)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_complete, 1, 7)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_ud1, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_ud7, 1, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_ud2, 0, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_ud3, 0, 3)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_ud4, 0, 4)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_ud5, 0, 5)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_ud6, 0, 6)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_ud8, 1, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_ud9, 1, 3)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_ud10, 1, 4)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_ud11, 1, 5)
        Me.TableLayoutPanel7.Controls.Add(Me.btn_ud12, 1, 6)
        Me.TableLayoutPanel7.Controls.Add(Me.cb_ud_set, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.Label7, 0, 0)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(625, 133)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 8
        Me.TableLayoutPanel1.SetRowSpan(Me.TableLayoutPanel7, 2)
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(380, 476)
        Me.TableLayoutPanel7.TabIndex = 7
        '
        'btn_custom
        '
        Me.btn_custom.BackColor = System.Drawing.Color.DarkBlue
        Me.btn_custom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_custom.Enabled = False
        Me.btn_custom.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_custom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_custom.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_custom.ForeColor = System.Drawing.Color.White
        Me.btn_custom.Location = New System.Drawing.Point(3, 411)
        Me.btn_custom.Name = "btn_custom"
        Me.btn_custom.Size = New System.Drawing.Size(184, 62)
        Me.btn_custom.TabIndex = 48
        Me.btn_custom.Text = "Transaction Details"
        Me.btn_custom.UseVisualStyleBackColor = False
        '
        'btn_complete
        '
        Me.btn_complete.BackColor = System.Drawing.Color.SeaGreen
        Me.btn_complete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_complete.Enabled = False
        Me.btn_complete.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_complete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_complete.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_complete.ForeColor = System.Drawing.Color.White
        Me.btn_complete.Location = New System.Drawing.Point(193, 411)
        Me.btn_complete.Name = "btn_complete"
        Me.btn_complete.Size = New System.Drawing.Size(184, 62)
        Me.btn_complete.TabIndex = 42
        Me.btn_complete.Text = "Complete Transaction"
        Me.btn_complete.UseVisualStyleBackColor = False
        '
        'btn_ud1
        '
        Me.btn_ud1.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ud1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ud1.Enabled = False
        Me.btn_ud1.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_ud1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ud1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ud1.ForeColor = System.Drawing.Color.White
        Me.btn_ud1.Location = New System.Drawing.Point(3, 33)
        Me.btn_ud1.Name = "btn_ud1"
        Me.btn_ud1.Size = New System.Drawing.Size(184, 57)
        Me.btn_ud1.TabIndex = 23
        Me.btn_ud1.Text = "UD1"
        Me.btn_ud1.UseVisualStyleBackColor = False
        '
        'btn_ud7
        '
        Me.btn_ud7.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ud7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ud7.Enabled = False
        Me.btn_ud7.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_ud7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ud7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ud7.ForeColor = System.Drawing.Color.White
        Me.btn_ud7.Location = New System.Drawing.Point(193, 33)
        Me.btn_ud7.Name = "btn_ud7"
        Me.btn_ud7.Size = New System.Drawing.Size(184, 57)
        Me.btn_ud7.TabIndex = 31
        Me.btn_ud7.Text = "UD7"
        Me.btn_ud7.UseVisualStyleBackColor = False
        '
        'btn_ud2
        '
        Me.btn_ud2.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ud2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ud2.Enabled = False
        Me.btn_ud2.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_ud2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ud2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ud2.ForeColor = System.Drawing.Color.White
        Me.btn_ud2.Location = New System.Drawing.Point(3, 96)
        Me.btn_ud2.Name = "btn_ud2"
        Me.btn_ud2.Size = New System.Drawing.Size(184, 57)
        Me.btn_ud2.TabIndex = 32
        Me.btn_ud2.Text = "UD2"
        Me.btn_ud2.UseVisualStyleBackColor = False
        '
        'btn_ud3
        '
        Me.btn_ud3.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ud3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ud3.Enabled = False
        Me.btn_ud3.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_ud3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ud3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ud3.ForeColor = System.Drawing.Color.White
        Me.btn_ud3.Location = New System.Drawing.Point(3, 159)
        Me.btn_ud3.Name = "btn_ud3"
        Me.btn_ud3.Size = New System.Drawing.Size(184, 57)
        Me.btn_ud3.TabIndex = 33
        Me.btn_ud3.Text = "UD3"
        Me.btn_ud3.UseVisualStyleBackColor = False
        '
        'btn_ud4
        '
        Me.btn_ud4.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ud4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ud4.Enabled = False
        Me.btn_ud4.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_ud4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ud4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ud4.ForeColor = System.Drawing.Color.White
        Me.btn_ud4.Location = New System.Drawing.Point(3, 222)
        Me.btn_ud4.Name = "btn_ud4"
        Me.btn_ud4.Size = New System.Drawing.Size(184, 57)
        Me.btn_ud4.TabIndex = 34
        Me.btn_ud4.Text = "UD4"
        Me.btn_ud4.UseVisualStyleBackColor = False
        '
        'btn_ud5
        '
        Me.btn_ud5.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ud5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ud5.Enabled = False
        Me.btn_ud5.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_ud5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ud5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ud5.ForeColor = System.Drawing.Color.White
        Me.btn_ud5.Location = New System.Drawing.Point(3, 285)
        Me.btn_ud5.Name = "btn_ud5"
        Me.btn_ud5.Size = New System.Drawing.Size(184, 57)
        Me.btn_ud5.TabIndex = 35
        Me.btn_ud5.Text = "UD5"
        Me.btn_ud5.UseVisualStyleBackColor = False
        '
        'btn_ud6
        '
        Me.btn_ud6.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ud6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ud6.Enabled = False
        Me.btn_ud6.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_ud6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ud6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ud6.ForeColor = System.Drawing.Color.White
        Me.btn_ud6.Location = New System.Drawing.Point(3, 348)
        Me.btn_ud6.Name = "btn_ud6"
        Me.btn_ud6.Size = New System.Drawing.Size(184, 57)
        Me.btn_ud6.TabIndex = 36
        Me.btn_ud6.Text = "UD6"
        Me.btn_ud6.UseVisualStyleBackColor = False
        '
        'btn_ud8
        '
        Me.btn_ud8.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ud8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ud8.Enabled = False
        Me.btn_ud8.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_ud8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ud8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ud8.ForeColor = System.Drawing.Color.White
        Me.btn_ud8.Location = New System.Drawing.Point(193, 96)
        Me.btn_ud8.Name = "btn_ud8"
        Me.btn_ud8.Size = New System.Drawing.Size(184, 57)
        Me.btn_ud8.TabIndex = 37
        Me.btn_ud8.Text = "UD8"
        Me.btn_ud8.UseVisualStyleBackColor = False
        '
        'btn_ud9
        '
        Me.btn_ud9.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ud9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ud9.Enabled = False
        Me.btn_ud9.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_ud9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ud9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ud9.ForeColor = System.Drawing.Color.White
        Me.btn_ud9.Location = New System.Drawing.Point(193, 159)
        Me.btn_ud9.Name = "btn_ud9"
        Me.btn_ud9.Size = New System.Drawing.Size(184, 57)
        Me.btn_ud9.TabIndex = 38
        Me.btn_ud9.Text = "UD9"
        Me.btn_ud9.UseVisualStyleBackColor = False
        '
        'btn_ud10
        '
        Me.btn_ud10.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ud10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ud10.Enabled = False
        Me.btn_ud10.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_ud10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ud10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ud10.ForeColor = System.Drawing.Color.White
        Me.btn_ud10.Location = New System.Drawing.Point(193, 222)
        Me.btn_ud10.Name = "btn_ud10"
        Me.btn_ud10.Size = New System.Drawing.Size(184, 57)
        Me.btn_ud10.TabIndex = 39
        Me.btn_ud10.Text = "UD10"
        Me.btn_ud10.UseVisualStyleBackColor = False
        '
        'btn_ud11
        '
        Me.btn_ud11.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ud11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ud11.Enabled = False
        Me.btn_ud11.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_ud11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ud11.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ud11.ForeColor = System.Drawing.Color.White
        Me.btn_ud11.Location = New System.Drawing.Point(193, 285)
        Me.btn_ud11.Name = "btn_ud11"
        Me.btn_ud11.Size = New System.Drawing.Size(184, 57)
        Me.btn_ud11.TabIndex = 40
        Me.btn_ud11.Text = "UD11"
        Me.btn_ud11.UseVisualStyleBackColor = False
        '
        'btn_ud12
        '
        Me.btn_ud12.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_ud12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ud12.Enabled = False
        Me.btn_ud12.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_ud12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_ud12.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ud12.ForeColor = System.Drawing.Color.White
        Me.btn_ud12.Location = New System.Drawing.Point(193, 348)
        Me.btn_ud12.Name = "btn_ud12"
        Me.btn_ud12.Size = New System.Drawing.Size(184, 57)
        Me.btn_ud12.TabIndex = 41
        Me.btn_ud12.Text = "UD12"
        Me.btn_ud12.UseVisualStyleBackColor = False
        '
        'cb_ud_set
        '
        Me.cb_ud_set.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_ud_set.BackColor = System.Drawing.Color.White
        Me.cb_ud_set.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_ud_set.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ud_set.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cb_ud_set.FormattingEnabled = True
        Me.cb_ud_set.Items.AddRange(New Object() {"None", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.cb_ud_set.Location = New System.Drawing.Point(193, 3)
        Me.cb_ud_set.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cb_ud_set.Name = "cb_ud_set"
        Me.cb_ud_set.Size = New System.Drawing.Size(184, 24)
        Me.cb_ud_set.TabIndex = 52
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label7.Location = New System.Drawing.Point(134, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 15)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "Key Set:"
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.ColumnCount = 3
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel8.Controls.Add(Me.gb_scanner, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.GroupBox5, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.GroupBox2, 0, 0)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(625, 86)
        Me.TableLayoutPanel8.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 1
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(380, 44)
        Me.TableLayoutPanel8.TabIndex = 8
        '
        'gb_scanner
        '
        Me.gb_scanner.Controls.Add(Me.txt_input)
        Me.gb_scanner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gb_scanner.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gb_scanner.ForeColor = System.Drawing.Color.RoyalBlue
        Me.gb_scanner.Location = New System.Drawing.Point(255, 3)
        Me.gb_scanner.Name = "gb_scanner"
        Me.gb_scanner.Padding = New System.Windows.Forms.Padding(6, 1, 6, 1)
        Me.gb_scanner.Size = New System.Drawing.Size(122, 38)
        Me.gb_scanner.TabIndex = 43
        Me.gb_scanner.TabStop = False
        Me.gb_scanner.Text = "Scanner Ready..."
        '
        'txt_input
        '
        Me.txt_input.BackColor = System.Drawing.Color.Gainsboro
        Me.txt_input.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_input.Enabled = False
        Me.txt_input.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_input.ForeColor = System.Drawing.Color.ForestGreen
        Me.txt_input.Location = New System.Drawing.Point(6, 15)
        Me.txt_input.Name = "txt_input"
        Me.txt_input.Size = New System.Drawing.Size(110, 20)
        Me.txt_input.TabIndex = 1
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lab_drawer_status)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.Color.RoyalBlue
        Me.GroupBox5.Location = New System.Drawing.Point(129, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(6, 2, 6, 0)
        Me.GroupBox5.Size = New System.Drawing.Size(120, 38)
        Me.GroupBox5.TabIndex = 42
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Drawer Status"
        '
        'lab_drawer_status
        '
        Me.lab_drawer_status.BackColor = System.Drawing.Color.Gainsboro
        Me.lab_drawer_status.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lab_drawer_status.Cursor = System.Windows.Forms.Cursors.Default
        Me.lab_drawer_status.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lab_drawer_status.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_drawer_status.ForeColor = System.Drawing.Color.ForestGreen
        Me.lab_drawer_status.Location = New System.Drawing.Point(6, 16)
        Me.lab_drawer_status.Name = "lab_drawer_status"
        Me.lab_drawer_status.ReadOnly = True
        Me.lab_drawer_status.Size = New System.Drawing.Size(108, 15)
        Me.lab_drawer_status.TabIndex = 45
        Me.lab_drawer_status.Text = "State"
        Me.lab_drawer_status.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lab_mode)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.RoyalBlue
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(6, 2, 6, 0)
        Me.GroupBox2.Size = New System.Drawing.Size(120, 38)
        Me.GroupBox2.TabIndex = 40
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sale Mode"
        '
        'lab_mode
        '
        Me.lab_mode.BackColor = System.Drawing.Color.Gainsboro
        Me.lab_mode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lab_mode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lab_mode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lab_mode.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_mode.ForeColor = System.Drawing.Color.ForestGreen
        Me.lab_mode.Location = New System.Drawing.Point(6, 16)
        Me.lab_mode.Name = "lab_mode"
        Me.lab_mode.ReadOnly = True
        Me.lab_mode.Size = New System.Drawing.Size(108, 15)
        Me.lab_mode.TabIndex = 2
        Me.lab_mode.Text = "Mode"
        Me.lab_mode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'panel_eeo
        '
        Me.panel_eeo.BackColor = System.Drawing.Color.RoyalBlue
        Me.panel_eeo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel_eeo.Controls.Add(Me.lab_last_sync)
        Me.panel_eeo.Controls.Add(Me.Label6)
        Me.panel_eeo.Controls.Add(Me.Label5)
        Me.panel_eeo.Controls.Add(Me.lab_eeonline_status)
        Me.panel_eeo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_eeo.ForeColor = System.Drawing.Color.Yellow
        Me.panel_eeo.Location = New System.Drawing.Point(6, 585)
        Me.panel_eeo.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.panel_eeo.Name = "panel_eeo"
        Me.panel_eeo.Size = New System.Drawing.Size(610, 24)
        Me.panel_eeo.TabIndex = 10
        '
        'lab_last_sync
        '
        Me.lab_last_sync.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_last_sync.AutoSize = True
        Me.lab_last_sync.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_last_sync.ForeColor = System.Drawing.Color.White
        Me.lab_last_sync.Location = New System.Drawing.Point(548, 3)
        Me.lab_last_sync.Name = "lab_last_sync"
        Me.lab_last_sync.Size = New System.Drawing.Size(58, 16)
        Me.lab_last_sync.TabIndex = 3
        Me.lab_last_sync.Text = "00:00:00"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(488, 2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 16)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Last Run:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(6, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(109, 16)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "EEOnline Status:"
        '
        'lab_eeonline_status
        '
        Me.lab_eeonline_status.AutoSize = True
        Me.lab_eeonline_status.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_eeonline_status.ForeColor = System.Drawing.Color.White
        Me.lab_eeonline_status.Location = New System.Drawing.Point(113, 3)
        Me.lab_eeonline_status.Name = "lab_eeonline_status"
        Me.lab_eeonline_status.Size = New System.Drawing.Size(57, 16)
        Me.lab_eeonline_status.TabIndex = 0
        Me.lab_eeonline_status.Text = "Ready..."
        '
        'timer_display
        '
        Me.timer_display.Interval = 10000
        '
        'timer_scan
        '
        Me.timer_scan.Interval = 1500
        '
        'timer_printer_monitor
        '
        Me.timer_printer_monitor.Interval = 1000
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 2000
        '
        'timer_character
        '
        Me.timer_character.Interval = 150
        '
        'timer_opos_drawer
        '
        Me.timer_opos_drawer.Interval = 1000
        '
        'timer_auto_login
        '
        Me.timer_auto_login.Interval = 300
        '
        'EEOnlineWorker
        '
        Me.EEOnlineWorker.WorkerReportsProgress = True
        Me.EEOnlineWorker.WorkerSupportsCancellation = True
        '
        'test_timer
        '
        Me.test_timer.Interval = 2000
        '
        'HQSyncTimer
        '
        Me.HQSyncTimer.Interval = 30000
        '
        'HQWorker
        '
        Me.HQWorker.WorkerReportsProgress = True
        Me.HQWorker.WorkerSupportsCancellation = True
        '
        'terminal_screen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 732)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "terminal_screen"
        Me.Text = "DalvoRia Terminal Screen"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.TableLayoutPanel9.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.gb_scanner.ResumeLayout(False)
        Me.gb_scanner.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.panel_eeo.ResumeLayout(False)
        Me.panel_eeo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
