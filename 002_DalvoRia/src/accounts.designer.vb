Partial Class accounts
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(accounts))
        Me.lv_business = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lv_individual = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.gb_details = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_break = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_discount = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_limit = New System.Windows.Forms.TextBox()
        Me.check_blocked = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_prefix = New System.Windows.Forms.TextBox()
        Me.lab_name = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_first_name = New System.Windows.Forms.TextBox()
        Me.txt_comments = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_mobile = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_telephone = New System.Windows.Forms.TextBox()
        Me.rb_business = New System.Windows.Forms.RadioButton()
        Me.rb_individual = New System.Windows.Forms.RadioButton()
        Me.txt_name = New System.Windows.Forms.TextBox()
        Me.txt_acc_no = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txt_address = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_email = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_new = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_exit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_save = New System.Windows.Forms.ToolStripButton()
        Me.sep_save = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_show_detail = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.invoice_document = New System.Drawing.Printing.PrintDocument()
        Me.pd_invoice = New System.Windows.Forms.PageSetupDialog()
        Me.print_dialog_invoice = New System.Windows.Forms.PrintDialog()
        Me.statement_document = New System.Drawing.Printing.PrintDocument()
        Me.pd_statement = New System.Windows.Forms.PageSetupDialog()
        Me.print_dialog_statement = New System.Windows.Forms.PrintDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lv_transactions = New System.Windows.Forms.ListView()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.InvoicesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_print = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_preview = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_pagesetup_invoice = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatementsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_statement_print = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_statement_preview = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_pagesetup_statement = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_manual = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_credit = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_debit = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.check_at_cost = New System.Windows.Forms.CheckBox()
        Me.check_at_cost_plus_vat = New System.Windows.Forms.CheckBox()
        Me.gb_details.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lv_business
        '
        Me.lv_business.BackColor = System.Drawing.Color.White
        Me.lv_business.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lv_business.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lv_business.ForeColor = System.Drawing.Color.Black
        Me.lv_business.FullRowSelect = True
        Me.lv_business.GridLines = True
        Me.lv_business.HideSelection = False
        Me.lv_business.Location = New System.Drawing.Point(12, 28)
        Me.lv_business.MultiSelect = False
        Me.lv_business.Name = "lv_business"
        Me.lv_business.Size = New System.Drawing.Size(354, 114)
        Me.lv_business.TabIndex = 40
        Me.lv_business.UseCompatibleStateImageBehavior = False
        Me.lv_business.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Acc No"
        Me.ColumnHeader1.Width = 70
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Business Name"
        Me.ColumnHeader2.Width = 245
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 15)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Business Accounts:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(369, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 15)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Individual Accounts:"
        '
        'lv_individual
        '
        Me.lv_individual.BackColor = System.Drawing.Color.White
        Me.lv_individual.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lv_individual.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lv_individual.ForeColor = System.Drawing.Color.Black
        Me.lv_individual.FullRowSelect = True
        Me.lv_individual.GridLines = True
        Me.lv_individual.HideSelection = False
        Me.lv_individual.Location = New System.Drawing.Point(372, 28)
        Me.lv_individual.MultiSelect = False
        Me.lv_individual.Name = "lv_individual"
        Me.lv_individual.Size = New System.Drawing.Size(408, 114)
        Me.lv_individual.TabIndex = 40
        Me.lv_individual.UseCompatibleStateImageBehavior = False
        Me.lv_individual.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Acc No"
        Me.ColumnHeader3.Width = 68
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Surname"
        Me.ColumnHeader4.Width = 151
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "First Name"
        Me.ColumnHeader5.Width = 147
        '
        'gb_details
        '
        Me.gb_details.Controls.Add(Me.check_at_cost_plus_vat)
        Me.gb_details.Controls.Add(Me.check_at_cost)
        Me.gb_details.Controls.Add(Me.Label14)
        Me.gb_details.Controls.Add(Me.txt_break)
        Me.gb_details.Controls.Add(Me.Label13)
        Me.gb_details.Controls.Add(Me.txt_discount)
        Me.gb_details.Controls.Add(Me.Label12)
        Me.gb_details.Controls.Add(Me.txt_limit)
        Me.gb_details.Controls.Add(Me.check_blocked)
        Me.gb_details.Controls.Add(Me.Label11)
        Me.gb_details.Controls.Add(Me.txt_prefix)
        Me.gb_details.Controls.Add(Me.lab_name)
        Me.gb_details.Controls.Add(Me.Label5)
        Me.gb_details.Controls.Add(Me.txt_first_name)
        Me.gb_details.Controls.Add(Me.txt_comments)
        Me.gb_details.Controls.Add(Me.Label8)
        Me.gb_details.Controls.Add(Me.Label7)
        Me.gb_details.Controls.Add(Me.txt_mobile)
        Me.gb_details.Controls.Add(Me.Label6)
        Me.gb_details.Controls.Add(Me.txt_telephone)
        Me.gb_details.Controls.Add(Me.rb_business)
        Me.gb_details.Controls.Add(Me.rb_individual)
        Me.gb_details.Controls.Add(Me.txt_name)
        Me.gb_details.Controls.Add(Me.txt_acc_no)
        Me.gb_details.Controls.Add(Me.Label43)
        Me.gb_details.Controls.Add(Me.txt_address)
        Me.gb_details.Controls.Add(Me.Label4)
        Me.gb_details.Controls.Add(Me.Label3)
        Me.gb_details.Controls.Add(Me.txt_email)
        Me.gb_details.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gb_details.ForeColor = System.Drawing.Color.RoyalBlue
        Me.gb_details.Location = New System.Drawing.Point(12, 148)
        Me.gb_details.Name = "gb_details"
        Me.gb_details.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gb_details.Size = New System.Drawing.Size(768, 205)
        Me.gb_details.TabIndex = 11
        Me.gb_details.TabStop = False
        Me.gb_details.Text = "Customer Account Information"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(621, 107)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(73, 15)
        Me.Label14.TabIndex = 46
        Me.Label14.Text = "Price Break:"
        '
        'txt_break
        '
        Me.txt_break.BackColor = System.Drawing.Color.White
        Me.txt_break.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_break.ForeColor = System.Drawing.Color.Black
        Me.txt_break.Location = New System.Drawing.Point(700, 104)
        Me.txt_break.Name = "txt_break"
        Me.txt_break.ShortcutsEnabled = False
        Me.txt_break.Size = New System.Drawing.Size(59, 21)
        Me.txt_break.TabIndex = 12
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(613, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(81, 15)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "Discount (%):"
        '
        'txt_discount
        '
        Me.txt_discount.BackColor = System.Drawing.Color.White
        Me.txt_discount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_discount.ForeColor = System.Drawing.Color.Black
        Me.txt_discount.Location = New System.Drawing.Point(700, 77)
        Me.txt_discount.Name = "txt_discount"
        Me.txt_discount.ShortcutsEnabled = False
        Me.txt_discount.Size = New System.Drawing.Size(59, 21)
        Me.txt_discount.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(621, 52)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(73, 15)
        Me.Label12.TabIndex = 42
        Me.Label12.Text = "Credit Limit:"
        '
        'txt_limit
        '
        Me.txt_limit.BackColor = System.Drawing.Color.White
        Me.txt_limit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_limit.ForeColor = System.Drawing.Color.Black
        Me.txt_limit.Location = New System.Drawing.Point(700, 49)
        Me.txt_limit.Name = "txt_limit"
        Me.txt_limit.ShortcutsEnabled = False
        Me.txt_limit.Size = New System.Drawing.Size(59, 21)
        Me.txt_limit.TabIndex = 10
        '
        'check_blocked
        '
        Me.check_blocked.AutoSize = True
        Me.check_blocked.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_blocked.ForeColor = System.Drawing.Color.Red
        Me.check_blocked.Location = New System.Drawing.Point(624, 135)
        Me.check_blocked.Name = "check_blocked"
        Me.check_blocked.Size = New System.Drawing.Size(115, 19)
        Me.check_blocked.TabIndex = 40
        Me.check_blocked.Text = "Account blocked"
        Me.check_blocked.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(613, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(81, 15)
        Me.Label11.TabIndex = 37
        Me.Label11.Text = "Invoice Prefix:"
        '
        'txt_prefix
        '
        Me.txt_prefix.AcceptsReturn = True
        Me.txt_prefix.BackColor = System.Drawing.Color.White
        Me.txt_prefix.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_prefix.ForeColor = System.Drawing.Color.Black
        Me.txt_prefix.Location = New System.Drawing.Point(700, 21)
        Me.txt_prefix.Name = "txt_prefix"
        Me.txt_prefix.ShortcutsEnabled = False
        Me.txt_prefix.Size = New System.Drawing.Size(59, 21)
        Me.txt_prefix.TabIndex = 9
        '
        'lab_name
        '
        Me.lab_name.AutoSize = True
        Me.lab_name.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_name.ForeColor = System.Drawing.Color.Black
        Me.lab_name.Location = New System.Drawing.Point(25, 80)
        Me.lab_name.Name = "lab_name"
        Me.lab_name.Size = New System.Drawing.Size(61, 15)
        Me.lab_name.TabIndex = 35
        Me.lab_name.Text = "Surname:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(15, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 15)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "First Name:"
        '
        'txt_first_name
        '
        Me.txt_first_name.BackColor = System.Drawing.Color.White
        Me.txt_first_name.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_first_name.ForeColor = System.Drawing.Color.Black
        Me.txt_first_name.Location = New System.Drawing.Point(92, 50)
        Me.txt_first_name.Name = "txt_first_name"
        Me.txt_first_name.ShortcutsEnabled = False
        Me.txt_first_name.Size = New System.Drawing.Size(182, 21)
        Me.txt_first_name.TabIndex = 2
        '
        'txt_comments
        '
        Me.txt_comments.BackColor = System.Drawing.Color.White
        Me.txt_comments.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_comments.ForeColor = System.Drawing.Color.Black
        Me.txt_comments.Location = New System.Drawing.Point(371, 104)
        Me.txt_comments.Multiline = True
        Me.txt_comments.Name = "txt_comments"
        Me.txt_comments.Size = New System.Drawing.Size(215, 93)
        Me.txt_comments.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(293, 107)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 15)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "Comments:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(319, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 15)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "Mobile:"
        '
        'txt_mobile
        '
        Me.txt_mobile.BackColor = System.Drawing.Color.White
        Me.txt_mobile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_mobile.ForeColor = System.Drawing.Color.Black
        Me.txt_mobile.Location = New System.Drawing.Point(371, 50)
        Me.txt_mobile.Name = "txt_mobile"
        Me.txt_mobile.ShortcutsEnabled = False
        Me.txt_mobile.Size = New System.Drawing.Size(141, 21)
        Me.txt_mobile.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(338, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 15)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Tel:"
        '
        'txt_telephone
        '
        Me.txt_telephone.BackColor = System.Drawing.Color.White
        Me.txt_telephone.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_telephone.ForeColor = System.Drawing.Color.Black
        Me.txt_telephone.Location = New System.Drawing.Point(371, 23)
        Me.txt_telephone.Name = "txt_telephone"
        Me.txt_telephone.ShortcutsEnabled = False
        Me.txt_telephone.Size = New System.Drawing.Size(141, 21)
        Me.txt_telephone.TabIndex = 5
        '
        'rb_business
        '
        Me.rb_business.AutoSize = True
        Me.rb_business.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_business.ForeColor = System.Drawing.Color.Black
        Me.rb_business.Location = New System.Drawing.Point(232, 25)
        Me.rb_business.Name = "rb_business"
        Me.rb_business.Size = New System.Drawing.Size(78, 19)
        Me.rb_business.TabIndex = 26
        Me.rb_business.TabStop = True
        Me.rb_business.Text = "Business"
        Me.rb_business.UseVisualStyleBackColor = True
        '
        'rb_individual
        '
        Me.rb_individual.AutoSize = True
        Me.rb_individual.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_individual.ForeColor = System.Drawing.Color.Black
        Me.rb_individual.Location = New System.Drawing.Point(148, 25)
        Me.rb_individual.Name = "rb_individual"
        Me.rb_individual.Size = New System.Drawing.Size(77, 19)
        Me.rb_individual.TabIndex = 25
        Me.rb_individual.TabStop = True
        Me.rb_individual.Text = "Individual"
        Me.rb_individual.UseVisualStyleBackColor = True
        '
        'txt_name
        '
        Me.txt_name.BackColor = System.Drawing.Color.White
        Me.txt_name.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_name.ForeColor = System.Drawing.Color.Black
        Me.txt_name.Location = New System.Drawing.Point(92, 77)
        Me.txt_name.Name = "txt_name"
        Me.txt_name.Size = New System.Drawing.Size(182, 21)
        Me.txt_name.TabIndex = 3
        '
        'txt_acc_no
        '
        Me.txt_acc_no.BackColor = System.Drawing.Color.White
        Me.txt_acc_no.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_acc_no.ForeColor = System.Drawing.Color.Black
        Me.txt_acc_no.Location = New System.Drawing.Point(92, 23)
        Me.txt_acc_no.Name = "txt_acc_no"
        Me.txt_acc_no.ReadOnly = True
        Me.txt_acc_no.Size = New System.Drawing.Size(49, 21)
        Me.txt_acc_no.TabIndex = 1
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(38, 26)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(48, 15)
        Me.Label43.TabIndex = 16
        Me.Label43.Text = "Acc No:"
        '
        'txt_address
        '
        Me.txt_address.BackColor = System.Drawing.Color.White
        Me.txt_address.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_address.ForeColor = System.Drawing.Color.Black
        Me.txt_address.Location = New System.Drawing.Point(92, 104)
        Me.txt_address.Multiline = True
        Me.txt_address.Name = "txt_address"
        Me.txt_address.Size = New System.Drawing.Size(182, 93)
        Me.txt_address.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(30, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 15)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Address:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(323, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 15)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Email:"
        '
        'txt_email
        '
        Me.txt_email.BackColor = System.Drawing.Color.White
        Me.txt_email.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_email.ForeColor = System.Drawing.Color.Black
        Me.txt_email.Location = New System.Drawing.Point(371, 77)
        Me.txt_email.Name = "txt_email"
        Me.txt_email.ShortcutsEnabled = False
        Me.txt_email.Size = New System.Drawing.Size(215, 21)
        Me.txt_email.TabIndex = 7
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.btn_new, Me.ToolStripSeparator2, Me.btn_delete, Me.ToolStripSeparator3, Me.ToolStripSeparator4, Me.btn_exit, Me.ToolStripSeparator5, Me.btn_save, Me.sep_save, Me.btn_show_detail, Me.ToolStripSeparator7})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 526)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(792, 40)
        Me.ToolStrip1.TabIndex = 13
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 40)
        '
        'btn_new
        '
        Me.btn_new.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_new.Image = CType(resources.GetObject("btn_new.Image"), System.Drawing.Image)
        Me.btn_new.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_new.Name = "btn_new"
        Me.btn_new.Size = New System.Drawing.Size(119, 37)
        Me.btn_new.Text = "New Account"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 40)
        '
        'btn_delete
        '
        Me.btn_delete.Enabled = False
        Me.btn_delete.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_delete.Image = CType(resources.GetObject("btn_delete.Image"), System.Drawing.Image)
        Me.btn_delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_delete.Name = "btn_delete"
        Me.btn_delete.Size = New System.Drawing.Size(132, 37)
        Me.btn_delete.Text = "Delete Account"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 40)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 40)
        '
        'btn_exit
        '
        Me.btn_exit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_exit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_exit.Image = CType(resources.GetObject("btn_exit.Image"), System.Drawing.Image)
        Me.btn_exit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_exit.Name = "btn_exit"
        Me.btn_exit.Size = New System.Drawing.Size(60, 37)
        Me.btn_exit.Text = "Exit"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 40)
        '
        'btn_save
        '
        Me.btn_save.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_save.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_save.Image = CType(resources.GetObject("btn_save.Image"), System.Drawing.Image)
        Me.btn_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(123, 37)
        Me.btn_save.Text = "Save Account"
        '
        'sep_save
        '
        Me.sep_save.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.sep_save.Name = "sep_save"
        Me.sep_save.Size = New System.Drawing.Size(6, 40)
        '
        'btn_show_detail
        '
        Me.btn_show_detail.Enabled = False
        Me.btn_show_detail.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_show_detail.Image = CType(resources.GetObject("btn_show_detail.Image"), System.Drawing.Image)
        Me.btn_show_detail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_show_detail.Name = "btn_show_detail"
        Me.btn_show_detail.Size = New System.Drawing.Size(191, 37)
        Me.btn_show_detail.Text = "Show Transaction Detail"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 40)
        '
        'invoice_document
        '
        Me.invoice_document.DocumentName = "invoice"
        '
        'pd_invoice
        '
        Me.pd_invoice.Document = Me.invoice_document
        '
        'print_dialog_invoice
        '
        Me.print_dialog_invoice.AllowCurrentPage = True
        Me.print_dialog_invoice.Document = Me.invoice_document
        Me.print_dialog_invoice.UseEXDialog = True
        '
        'statement_document
        '
        Me.statement_document.DocumentName = "statement"
        '
        'pd_statement
        '
        Me.pd_statement.Document = Me.statement_document
        '
        'print_dialog_statement
        '
        Me.print_dialog_statement.Document = Me.statement_document
        Me.print_dialog_statement.UseEXDialog = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lv_transactions)
        Me.GroupBox1.Controls.Add(Me.MenuStrip1)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.GroupBox1.Location = New System.Drawing.Point(12, 359)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(768, 153)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Account Transaction Information"
        '
        'lv_transactions
        '
        Me.lv_transactions.BackColor = System.Drawing.Color.White
        Me.lv_transactions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader10, Me.ColumnHeader8, Me.ColumnHeader9})
        Me.lv_transactions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv_transactions.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lv_transactions.ForeColor = System.Drawing.Color.Black
        Me.lv_transactions.FullRowSelect = True
        Me.lv_transactions.GridLines = True
        Me.lv_transactions.HideSelection = False
        Me.lv_transactions.Location = New System.Drawing.Point(137, 20)
        Me.lv_transactions.MultiSelect = False
        Me.lv_transactions.Name = "lv_transactions"
        Me.lv_transactions.Size = New System.Drawing.Size(626, 128)
        Me.lv_transactions.TabIndex = 40
        Me.lv_transactions.UseCompatibleStateImageBehavior = False
        Me.lv_transactions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Date / Time"
        Me.ColumnHeader6.Width = 145
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Type / Comment"
        Me.ColumnHeader7.Width = 210
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Invoice No"
        Me.ColumnHeader10.Width = 85
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Value"
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader8.Width = 80
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Balance"
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader9.Width = 80
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Left
        Me.MenuStrip1.Enabled = False
        Me.MenuStrip1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InvoicesToolStripMenuItem, Me.StatementsToolStripMenuItem, Me.btn_manual})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.MenuStrip1.Location = New System.Drawing.Point(5, 20)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(3, 8, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(132, 128)
        Me.MenuStrip1.TabIndex = 41
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'InvoicesToolStripMenuItem
        '
        Me.InvoicesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_print, Me.btn_preview, Me.btn_pagesetup_invoice})
        Me.InvoicesToolStripMenuItem.Name = "InvoicesToolStripMenuItem"
        Me.InvoicesToolStripMenuItem.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.InvoicesToolStripMenuItem.Size = New System.Drawing.Size(125, 23)
        Me.InvoicesToolStripMenuItem.Text = "Invoices"
        '
        'btn_print
        '
        Me.btn_print.Enabled = False
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(139, 22)
        Me.btn_print.Text = "Print"
        '
        'btn_preview
        '
        Me.btn_preview.Enabled = False
        Me.btn_preview.Name = "btn_preview"
        Me.btn_preview.Size = New System.Drawing.Size(139, 22)
        Me.btn_preview.Text = "Preview"
        '
        'btn_pagesetup_invoice
        '
        Me.btn_pagesetup_invoice.Name = "btn_pagesetup_invoice"
        Me.btn_pagesetup_invoice.Size = New System.Drawing.Size(139, 22)
        Me.btn_pagesetup_invoice.Text = "Page Setup"
        '
        'StatementsToolStripMenuItem
        '
        Me.StatementsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_statement_print, Me.btn_statement_preview, Me.btn_pagesetup_statement})
        Me.StatementsToolStripMenuItem.Name = "StatementsToolStripMenuItem"
        Me.StatementsToolStripMenuItem.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.StatementsToolStripMenuItem.Size = New System.Drawing.Size(125, 23)
        Me.StatementsToolStripMenuItem.Text = "Statements"
        '
        'btn_statement_print
        '
        Me.btn_statement_print.Enabled = False
        Me.btn_statement_print.Name = "btn_statement_print"
        Me.btn_statement_print.Size = New System.Drawing.Size(139, 22)
        Me.btn_statement_print.Text = "Print"
        '
        'btn_statement_preview
        '
        Me.btn_statement_preview.Enabled = False
        Me.btn_statement_preview.Name = "btn_statement_preview"
        Me.btn_statement_preview.Size = New System.Drawing.Size(139, 22)
        Me.btn_statement_preview.Text = "Preview"
        '
        'btn_pagesetup_statement
        '
        Me.btn_pagesetup_statement.Name = "btn_pagesetup_statement"
        Me.btn_pagesetup_statement.Size = New System.Drawing.Size(139, 22)
        Me.btn_pagesetup_statement.Text = "Page Setup"
        '
        'btn_manual
        '
        Me.btn_manual.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_credit, Me.btn_debit})
        Me.btn_manual.Name = "btn_manual"
        Me.btn_manual.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.btn_manual.Size = New System.Drawing.Size(125, 23)
        Me.btn_manual.Text = "Manual Credit/Debit"
        '
        'btn_credit
        '
        Me.btn_credit.Name = "btn_credit"
        Me.btn_credit.Size = New System.Drawing.Size(108, 22)
        Me.btn_credit.Text = "Credit"
        '
        'btn_debit
        '
        Me.btn_debit.Name = "btn_debit"
        Me.btn_debit.Size = New System.Drawing.Size(108, 22)
        Me.btn_debit.Text = "Debit"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(538, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(242, 15)
        Me.Label9.TabIndex = 42
        Me.Label9.Text = "Click on column headings to change order."
        '
        'check_at_cost
        '
        Me.check_at_cost.AutoSize = True
        Me.check_at_cost.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_at_cost.ForeColor = System.Drawing.Color.Black
        Me.check_at_cost.Location = New System.Drawing.Point(624, 160)
        Me.check_at_cost.Name = "check_at_cost"
        Me.check_at_cost.Size = New System.Drawing.Size(116, 19)
        Me.check_at_cost.TabIndex = 47
        Me.check_at_cost.Text = "Sell at cost price"
        Me.check_at_cost.UseVisualStyleBackColor = True
        '
        'check_at_cost_plus_vat
        '
        Me.check_at_cost_plus_vat.AutoSize = True
        Me.check_at_cost_plus_vat.Enabled = False
        Me.check_at_cost_plus_vat.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_at_cost_plus_vat.ForeColor = System.Drawing.Color.Black
        Me.check_at_cost_plus_vat.Location = New System.Drawing.Point(645, 179)
        Me.check_at_cost_plus_vat.Name = "check_at_cost_plus_vat"
        Me.check_at_cost_plus_vat.Size = New System.Drawing.Size(96, 19)
        Me.check_at_cost_plus_vat.TabIndex = 48
        Me.check_at_cost_plus_vat.Text = "Tax inclusive"
        Me.check_at_cost_plus_vat.UseVisualStyleBackColor = True
        '
        'accounts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.gb_details)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lv_individual)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lv_business)
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "accounts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Customer Accounts"
        Me.gb_details.ResumeLayout(False)
        Me.gb_details.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
