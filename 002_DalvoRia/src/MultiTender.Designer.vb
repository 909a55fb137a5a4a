Partial Class MultiTender
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MultiTender))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txt_change = New System.Windows.Forms.TextBox
        Me.txt_tendered = New System.Windows.Forms.TextBox
        Me.txt_total = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Lab_total = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.tab_pay_buttons = New System.Windows.Forms.TableLayoutPanel
        Me.btn_custom = New System.Windows.Forms.Button
        Me.btn_part_ex = New System.Windows.Forms.Button
        Me.btn_cash = New System.Windows.Forms.Button
        Me.btn_cheque = New System.Windows.Forms.Button
        Me.btn_debit_card = New System.Windows.Forms.Button
        Me.btn_account = New System.Windows.Forms.Button
        Me.btn_credit_card = New System.Windows.Forms.Button
        Me.group_details = New System.Windows.Forms.GroupBox
        Me.check_cnp = New System.Windows.Forms.CheckBox
        Me.lab_cashback = New System.Windows.Forms.Label
        Me.txt_cashback = New System.Windows.Forms.TextBox
        Me.check_apply_discount = New System.Windows.Forms.CheckBox
        Me.check_apply_surcharge = New System.Windows.Forms.CheckBox
        Me.txt_type = New System.Windows.Forms.TextBox
        Me.lab_type = New System.Windows.Forms.Label
        Me.btn_save = New System.Windows.Forms.Button
        Me.txt_acc_id = New System.Windows.Forms.TextBox
        Me.lab_account_id = New System.Windows.Forms.Label
        Me.txt_value = New System.Windows.Forms.TextBox
        Me.lab_value = New System.Windows.Forms.Label
        Me.btn_cancel = New System.Windows.Forms.Button
        Me.group_account = New System.Windows.Forms.GroupBox
        Me.btn_assign_account = New System.Windows.Forms.Button
        Me.lab_account_balance = New System.Windows.Forms.Label
        Me.lab_account_name = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lv_payments = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_confirm = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_reject = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.seperator_lookup1 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_account_lookup = New System.Windows.Forms.ToolStripButton
        Me.seperator_lookup2 = New System.Windows.Forms.ToolStripSeparator
        Me.lab_status = New System.Windows.Forms.ToolStripLabel
        Me.lab_systems_status = New System.Windows.Forms.ToolStripLabel
        Me.btn_decimal = New System.Windows.Forms.Button
        Me.btn_0 = New System.Windows.Forms.Button
        Me.btn_3 = New System.Windows.Forms.Button
        Me.btn_2 = New System.Windows.Forms.Button
        Me.btn_1 = New System.Windows.Forms.Button
        Me.btn_6 = New System.Windows.Forms.Button
        Me.btn_5 = New System.Windows.Forms.Button
        Me.btn_4 = New System.Windows.Forms.Button
        Me.btn_9 = New System.Windows.Forms.Button
        Me.btn_8 = New System.Windows.Forms.Button
        Me.btn_7 = New System.Windows.Forms.Button
        Me.btn_clr = New System.Windows.Forms.Button
        Me.btn_ok = New System.Windows.Forms.Button
        Me.btn_5pounds = New System.Windows.Forms.Button
        Me.btn_10pounds = New System.Windows.Forms.Button
        Me.btn_20pounds = New System.Windows.Forms.Button
        Me.btn_exact = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lab_instructions = New System.Windows.Forms.Label
        Me.TransactionWorker = New System.ComponentModel.BackgroundWorker
        Me.btn_1pound = New System.Windows.Forms.Button
        Me.btn_2pounds = New System.Windows.Forms.Button
        Me.TestWorker = New System.ComponentModel.BackgroundWorker
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tab_pay_buttons.SuspendLayout()
        Me.group_details.SuspendLayout()
        Me.group_account.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel1.Controls.Add(Me.txt_change)
        Me.Panel1.Controls.Add(Me.txt_tendered)
        Me.Panel1.Controls.Add(Me.txt_total)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Lab_total)
        Me.Panel1.Location = New System.Drawing.Point(7, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(768, 49)
        Me.Panel1.TabIndex = 0
        '
        'txt_change
        '
        Me.txt_change.BackColor = System.Drawing.Color.White
        Me.txt_change.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_change.ForeColor = System.Drawing.Color.Blue
        Me.txt_change.Location = New System.Drawing.Point(642, 9)
        Me.txt_change.Name = "txt_change"
        Me.txt_change.ReadOnly = True
        Me.txt_change.Size = New System.Drawing.Size(110, 32)
        Me.txt_change.TabIndex = 47
        Me.txt_change.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_tendered
        '
        Me.txt_tendered.BackColor = System.Drawing.Color.White
        Me.txt_tendered.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_tendered.ForeColor = System.Drawing.Color.Blue
        Me.txt_tendered.Location = New System.Drawing.Point(395, 9)
        Me.txt_tendered.Name = "txt_tendered"
        Me.txt_tendered.ReadOnly = True
        Me.txt_tendered.Size = New System.Drawing.Size(110, 32)
        Me.txt_tendered.TabIndex = 46
        Me.txt_tendered.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_total
        '
        Me.txt_total.BackColor = System.Drawing.Color.White
        Me.txt_total.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_total.ForeColor = System.Drawing.Color.Blue
        Me.txt_total.Location = New System.Drawing.Point(132, 9)
        Me.txt_total.Name = "txt_total"
        Me.txt_total.ReadOnly = True
        Me.txt_total.Size = New System.Drawing.Size(110, 32)
        Me.txt_total.TabIndex = 45
        Me.txt_total.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.SteelBlue
        Me.Label2.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(544, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 25)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "Change:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.SteelBlue
        Me.Label1.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(279, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 25)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Tendered:"
        '
        'Lab_total
        '
        Me.Lab_total.AutoSize = True
        Me.Lab_total.BackColor = System.Drawing.Color.SteelBlue
        Me.Lab_total.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_total.ForeColor = System.Drawing.Color.White
        Me.Lab_total.Location = New System.Drawing.Point(10, 12)
        Me.Lab_total.Name = "Lab_total"
        Me.Lab_total.Size = New System.Drawing.Size(116, 25)
        Me.Lab_total.TabIndex = 39
        Me.Lab_total.Text = "Sale Total:"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel2.Controls.Add(Me.tab_pay_buttons)
        Me.Panel2.Controls.Add(Me.group_details)
        Me.Panel2.Controls.Add(Me.group_account)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Location = New System.Drawing.Point(7, 64)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(372, 379)
        Me.Panel2.TabIndex = 1
        '
        'tab_pay_buttons
        '
        Me.tab_pay_buttons.ColumnCount = 1
        Me.tab_pay_buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tab_pay_buttons.Controls.Add(Me.btn_custom, 0, 6)
        Me.tab_pay_buttons.Controls.Add(Me.btn_part_ex, 0, 5)
        Me.tab_pay_buttons.Controls.Add(Me.btn_cash, 0, 0)
        Me.tab_pay_buttons.Controls.Add(Me.btn_cheque, 0, 1)
        Me.tab_pay_buttons.Controls.Add(Me.btn_debit_card, 0, 2)
        Me.tab_pay_buttons.Controls.Add(Me.btn_account, 0, 4)
        Me.tab_pay_buttons.Controls.Add(Me.btn_credit_card, 0, 3)
        Me.tab_pay_buttons.Location = New System.Drawing.Point(12, 29)
        Me.tab_pay_buttons.Name = "tab_pay_buttons"
        Me.tab_pay_buttons.RowCount = 7
        Me.tab_pay_buttons.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tab_pay_buttons.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tab_pay_buttons.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tab_pay_buttons.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tab_pay_buttons.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tab_pay_buttons.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tab_pay_buttons.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tab_pay_buttons.Size = New System.Drawing.Size(110, 280)
        Me.tab_pay_buttons.TabIndex = 56
        '
        'btn_custom
        '
        Me.btn_custom.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_custom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_custom.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_custom.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_custom.Location = New System.Drawing.Point(2, 242)
        Me.btn_custom.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_custom.Name = "btn_custom"
        Me.btn_custom.Size = New System.Drawing.Size(106, 36)
        Me.btn_custom.TabIndex = 57
        Me.btn_custom.Text = "Custom"
        Me.btn_custom.UseVisualStyleBackColor = False
        '
        'btn_part_ex
        '
        Me.btn_part_ex.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_part_ex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_part_ex.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_part_ex.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_part_ex.Location = New System.Drawing.Point(2, 202)
        Me.btn_part_ex.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_part_ex.Name = "btn_part_ex"
        Me.btn_part_ex.Size = New System.Drawing.Size(106, 36)
        Me.btn_part_ex.TabIndex = 56
        Me.btn_part_ex.Text = "Part-Ex"
        Me.btn_part_ex.UseVisualStyleBackColor = False
        '
        'btn_cash
        '
        Me.btn_cash.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_cash.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_cash.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_cash.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_cash.Location = New System.Drawing.Point(2, 2)
        Me.btn_cash.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_cash.Name = "btn_cash"
        Me.btn_cash.Size = New System.Drawing.Size(106, 36)
        Me.btn_cash.TabIndex = 1
        Me.btn_cash.Text = "Cash"
        Me.btn_cash.UseVisualStyleBackColor = False
        '
        'btn_cheque
        '
        Me.btn_cheque.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_cheque.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_cheque.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_cheque.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_cheque.Location = New System.Drawing.Point(2, 42)
        Me.btn_cheque.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_cheque.Name = "btn_cheque"
        Me.btn_cheque.Size = New System.Drawing.Size(106, 36)
        Me.btn_cheque.TabIndex = 4
        Me.btn_cheque.Text = "Cheque"
        Me.btn_cheque.UseVisualStyleBackColor = False
        '
        'btn_debit_card
        '
        Me.btn_debit_card.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_debit_card.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_debit_card.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_debit_card.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_debit_card.Location = New System.Drawing.Point(2, 82)
        Me.btn_debit_card.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_debit_card.Name = "btn_debit_card"
        Me.btn_debit_card.Size = New System.Drawing.Size(106, 36)
        Me.btn_debit_card.TabIndex = 2
        Me.btn_debit_card.Text = "Debit Card"
        Me.btn_debit_card.UseVisualStyleBackColor = False
        '
        'btn_account
        '
        Me.btn_account.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_account.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_account.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_account.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_account.Location = New System.Drawing.Point(2, 162)
        Me.btn_account.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_account.Name = "btn_account"
        Me.btn_account.Size = New System.Drawing.Size(106, 36)
        Me.btn_account.TabIndex = 2
        Me.btn_account.Text = "On Account"
        Me.btn_account.UseVisualStyleBackColor = False
        '
        'btn_credit_card
        '
        Me.btn_credit_card.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_credit_card.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_credit_card.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_credit_card.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_credit_card.Location = New System.Drawing.Point(2, 122)
        Me.btn_credit_card.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_credit_card.Name = "btn_credit_card"
        Me.btn_credit_card.Size = New System.Drawing.Size(106, 36)
        Me.btn_credit_card.TabIndex = 3
        Me.btn_credit_card.Text = "Credit Card"
        Me.btn_credit_card.UseVisualStyleBackColor = False
        '
        'group_details
        '
        Me.group_details.Controls.Add(Me.check_cnp)
        Me.group_details.Controls.Add(Me.lab_cashback)
        Me.group_details.Controls.Add(Me.txt_cashback)
        Me.group_details.Controls.Add(Me.check_apply_discount)
        Me.group_details.Controls.Add(Me.check_apply_surcharge)
        Me.group_details.Controls.Add(Me.txt_type)
        Me.group_details.Controls.Add(Me.lab_type)
        Me.group_details.Controls.Add(Me.btn_save)
        Me.group_details.Controls.Add(Me.txt_acc_id)
        Me.group_details.Controls.Add(Me.lab_account_id)
        Me.group_details.Controls.Add(Me.txt_value)
        Me.group_details.Controls.Add(Me.lab_value)
        Me.group_details.Controls.Add(Me.btn_cancel)
        Me.group_details.Enabled = False
        Me.group_details.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.group_details.ForeColor = System.Drawing.Color.Yellow
        Me.group_details.Location = New System.Drawing.Point(128, 27)
        Me.group_details.Name = "group_details"
        Me.group_details.Size = New System.Drawing.Size(233, 282)
        Me.group_details.TabIndex = 55
        Me.group_details.TabStop = False
        Me.group_details.Text = "Selected Payment Details"
        '
        'check_cnp
        '
        Me.check_cnp.AutoSize = True
        Me.check_cnp.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_cnp.ForeColor = System.Drawing.Color.White
        Me.check_cnp.Location = New System.Drawing.Point(13, 212)
        Me.check_cnp.Name = "check_cnp"
        Me.check_cnp.Size = New System.Drawing.Size(157, 19)
        Me.check_cnp.TabIndex = 76
        Me.check_cnp.Text = "Cardholder not present"
        Me.check_cnp.UseVisualStyleBackColor = True
        Me.check_cnp.Visible = False
        '
        'lab_cashback
        '
        Me.lab_cashback.AutoSize = True
        Me.lab_cashback.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_cashback.ForeColor = System.Drawing.Color.White
        Me.lab_cashback.Location = New System.Drawing.Point(37, 138)
        Me.lab_cashback.Name = "lab_cashback"
        Me.lab_cashback.Size = New System.Drawing.Size(73, 16)
        Me.lab_cashback.TabIndex = 75
        Me.lab_cashback.Text = "Cashback:"
        Me.lab_cashback.Visible = False
        '
        'txt_cashback
        '
        Me.txt_cashback.BackColor = System.Drawing.Color.White
        Me.txt_cashback.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt_cashback.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_cashback.ForeColor = System.Drawing.Color.Blue
        Me.txt_cashback.Location = New System.Drawing.Point(116, 135)
        Me.txt_cashback.Name = "txt_cashback"
        Me.txt_cashback.Size = New System.Drawing.Size(85, 22)
        Me.txt_cashback.TabIndex = 74
        Me.txt_cashback.Visible = False
        '
        'check_apply_discount
        '
        Me.check_apply_discount.AutoSize = True
        Me.check_apply_discount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_apply_discount.ForeColor = System.Drawing.Color.White
        Me.check_apply_discount.Location = New System.Drawing.Point(13, 189)
        Me.check_apply_discount.Name = "check_apply_discount"
        Me.check_apply_discount.Size = New System.Drawing.Size(152, 19)
        Me.check_apply_discount.TabIndex = 73
        Me.check_apply_discount.Text = "Apply discount of: 10%"
        Me.check_apply_discount.UseVisualStyleBackColor = True
        Me.check_apply_discount.Visible = False
        '
        'check_apply_surcharge
        '
        Me.check_apply_surcharge.AutoSize = True
        Me.check_apply_surcharge.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.check_apply_surcharge.ForeColor = System.Drawing.Color.White
        Me.check_apply_surcharge.Location = New System.Drawing.Point(13, 166)
        Me.check_apply_surcharge.Name = "check_apply_surcharge"
        Me.check_apply_surcharge.Size = New System.Drawing.Size(119, 19)
        Me.check_apply_surcharge.TabIndex = 72
        Me.check_apply_surcharge.Text = "Apply surcharge"
        Me.check_apply_surcharge.UseVisualStyleBackColor = True
        Me.check_apply_surcharge.Visible = False
        '
        'txt_type
        '
        Me.txt_type.BackColor = System.Drawing.Color.White
        Me.txt_type.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_type.ForeColor = System.Drawing.Color.Blue
        Me.txt_type.Location = New System.Drawing.Point(116, 24)
        Me.txt_type.Name = "txt_type"
        Me.txt_type.ReadOnly = True
        Me.txt_type.Size = New System.Drawing.Size(85, 22)
        Me.txt_type.TabIndex = 1
        Me.txt_type.Visible = False
        '
        'lab_type
        '
        Me.lab_type.AutoSize = True
        Me.lab_type.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_type.ForeColor = System.Drawing.Color.White
        Me.lab_type.Location = New System.Drawing.Point(67, 27)
        Me.lab_type.Name = "lab_type"
        Me.lab_type.Size = New System.Drawing.Size(43, 16)
        Me.lab_type.TabIndex = 69
        Me.lab_type.Text = "Type:"
        '
        'btn_save
        '
        Me.btn_save.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.btn_save.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_save.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_save.ForeColor = System.Drawing.Color.White
        Me.btn_save.Location = New System.Drawing.Point(126, 239)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(101, 32)
        Me.btn_save.TabIndex = 67
        Me.btn_save.Text = "Save"
        Me.btn_save.UseVisualStyleBackColor = False
        '
        'txt_acc_id
        '
        Me.txt_acc_id.BackColor = System.Drawing.Color.White
        Me.txt_acc_id.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt_acc_id.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_acc_id.ForeColor = System.Drawing.Color.Blue
        Me.txt_acc_id.Location = New System.Drawing.Point(116, 104)
        Me.txt_acc_id.Name = "txt_acc_id"
        Me.txt_acc_id.Size = New System.Drawing.Size(85, 22)
        Me.txt_acc_id.TabIndex = 3
        Me.txt_acc_id.Visible = False
        '
        'lab_account_id
        '
        Me.lab_account_id.AutoSize = True
        Me.lab_account_id.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_account_id.ForeColor = System.Drawing.Color.White
        Me.lab_account_id.Location = New System.Drawing.Point(30, 107)
        Me.lab_account_id.Name = "lab_account_id"
        Me.lab_account_id.Size = New System.Drawing.Size(80, 16)
        Me.lab_account_id.TabIndex = 64
        Me.lab_account_id.Text = "Account ID:"
        Me.lab_account_id.Visible = False
        '
        'txt_value
        '
        Me.txt_value.BackColor = System.Drawing.Color.White
        Me.txt_value.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt_value.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_value.ForeColor = System.Drawing.Color.Blue
        Me.txt_value.Location = New System.Drawing.Point(116, 56)
        Me.txt_value.Name = "txt_value"
        Me.txt_value.Size = New System.Drawing.Size(85, 22)
        Me.txt_value.TabIndex = 2
        Me.txt_value.Visible = False
        '
        'lab_value
        '
        Me.lab_value.AutoSize = True
        Me.lab_value.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_value.ForeColor = System.Drawing.Color.White
        Me.lab_value.Location = New System.Drawing.Point(61, 59)
        Me.lab_value.Name = "lab_value"
        Me.lab_value.Size = New System.Drawing.Size(49, 16)
        Me.lab_value.TabIndex = 62
        Me.lab_value.Text = "Value:"
        Me.lab_value.Visible = False
        '
        'btn_cancel
        '
        Me.btn_cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_cancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_cancel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_cancel.ForeColor = System.Drawing.Color.White
        Me.btn_cancel.Location = New System.Drawing.Point(6, 239)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(101, 32)
        Me.btn_cancel.TabIndex = 66
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = False
        '
        'group_account
        '
        Me.group_account.Controls.Add(Me.btn_assign_account)
        Me.group_account.Controls.Add(Me.lab_account_balance)
        Me.group_account.Controls.Add(Me.lab_account_name)
        Me.group_account.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.group_account.ForeColor = System.Drawing.Color.Yellow
        Me.group_account.Location = New System.Drawing.Point(17, 314)
        Me.group_account.Name = "group_account"
        Me.group_account.Size = New System.Drawing.Size(344, 56)
        Me.group_account.TabIndex = 54
        Me.group_account.TabStop = False
        Me.group_account.Text = "Selected Account Info"
        '
        'btn_assign_account
        '
        Me.btn_assign_account.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_assign_account.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_assign_account.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_assign_account.Location = New System.Drawing.Point(175, 14)
        Me.btn_assign_account.Margin = New System.Windows.Forms.Padding(2)
        Me.btn_assign_account.Name = "btn_assign_account"
        Me.btn_assign_account.Size = New System.Drawing.Size(163, 36)
        Me.btn_assign_account.TabIndex = 58
        Me.btn_assign_account.Text = "Assign to account..."
        Me.btn_assign_account.UseVisualStyleBackColor = False
        Me.btn_assign_account.Visible = False
        '
        'lab_account_balance
        '
        Me.lab_account_balance.AutoSize = True
        Me.lab_account_balance.ForeColor = System.Drawing.Color.White
        Me.lab_account_balance.Location = New System.Drawing.Point(6, 35)
        Me.lab_account_balance.Name = "lab_account_balance"
        Me.lab_account_balance.Size = New System.Drawing.Size(140, 15)
        Me.lab_account_balance.TabIndex = 1
        Me.lab_account_balance.Text = "Balance: None selected"
        '
        'lab_account_name
        '
        Me.lab_account_name.AutoSize = True
        Me.lab_account_name.ForeColor = System.Drawing.Color.White
        Me.lab_account_name.Location = New System.Drawing.Point(19, 16)
        Me.lab_account_name.Name = "lab_account_name"
        Me.lab_account_name.Size = New System.Drawing.Size(127, 15)
        Me.lab_account_name.TabIndex = 0
        Me.lab_account_name.Text = "Name: None selected"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 11.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(14, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(207, 17)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Select a new payment type..."
        '
        'lv_payments
        '
        Me.lv_payments.BackColor = System.Drawing.Color.SteelBlue
        Me.lv_payments.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lv_payments.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lv_payments.ForeColor = System.Drawing.Color.White
        Me.lv_payments.FullRowSelect = True
        Me.lv_payments.HideSelection = False
        Me.lv_payments.Location = New System.Drawing.Point(385, 327)
        Me.lv_payments.MultiSelect = False
        Me.lv_payments.Name = "lv_payments"
        Me.lv_payments.Size = New System.Drawing.Size(390, 116)
        Me.lv_payments.TabIndex = 2
        Me.lv_payments.UseCompatibleStateImageBehavior = False
        Me.lv_payments.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Type"
        Me.ColumnHeader1.Width = 104
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Value"
        Me.ColumnHeader2.Width = 96
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Surcharge"
        Me.ColumnHeader3.Width = 90
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Tendered"
        Me.ColumnHeader4.Width = 91
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.btn_confirm, Me.ToolStripSeparator1, Me.btn_reject, Me.ToolStripSeparator3, Me.seperator_lookup1, Me.btn_account_lookup, Me.seperator_lookup2, Me.lab_status, Me.lab_systems_status})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 509)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(784, 55)
        Me.ToolStrip1.TabIndex = 35
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 55)
        '
        'btn_confirm
        '
        Me.btn_confirm.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_confirm.AutoSize = False
        Me.btn_confirm.AutoToolTip = False
        Me.btn_confirm.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_confirm.Image = CType(resources.GetObject("btn_confirm.Image"), System.Drawing.Image)
        Me.btn_confirm.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_confirm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_confirm.Name = "btn_confirm"
        Me.btn_confirm.Size = New System.Drawing.Size(154, 52)
        Me.btn_confirm.Text = "Complete Sale"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 55)
        '
        'btn_reject
        '
        Me.btn_reject.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_reject.AutoToolTip = False
        Me.btn_reject.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_reject.Image = CType(resources.GetObject("btn_reject.Image"), System.Drawing.Image)
        Me.btn_reject.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_reject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_reject.Name = "btn_reject"
        Me.btn_reject.Size = New System.Drawing.Size(100, 52)
        Me.btn_reject.Text = "Reject"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 55)
        '
        'seperator_lookup1
        '
        Me.seperator_lookup1.Name = "seperator_lookup1"
        Me.seperator_lookup1.Size = New System.Drawing.Size(6, 55)
        Me.seperator_lookup1.Visible = False
        '
        'btn_account_lookup
        '
        Me.btn_account_lookup.AutoToolTip = False
        Me.btn_account_lookup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_account_lookup.Image = CType(resources.GetObject("btn_account_lookup.Image"), System.Drawing.Image)
        Me.btn_account_lookup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_account_lookup.Name = "btn_account_lookup"
        Me.btn_account_lookup.Size = New System.Drawing.Size(133, 52)
        Me.btn_account_lookup.Text = "Account Lookup"
        Me.btn_account_lookup.Visible = False
        '
        'seperator_lookup2
        '
        Me.seperator_lookup2.Name = "seperator_lookup2"
        Me.seperator_lookup2.Size = New System.Drawing.Size(6, 55)
        Me.seperator_lookup2.Visible = False
        '
        'lab_status
        '
        Me.lab_status.BackColor = System.Drawing.Color.Transparent
        Me.lab_status.Font = New System.Drawing.Font("Arial", 10.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.lab_status.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.lab_status.Name = "lab_status"
        Me.lab_status.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lab_status.Size = New System.Drawing.Size(5, 52)
        Me.lab_status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lab_systems_status
        '
        Me.lab_systems_status.AutoSize = False
        Me.lab_systems_status.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lab_systems_status.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lab_systems_status.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_systems_status.ForeColor = System.Drawing.Color.Black
        Me.lab_systems_status.Name = "lab_systems_status"
        Me.lab_systems_status.Size = New System.Drawing.Size(255, 30)
        Me.lab_systems_status.Text = "Connecting to web server(s). Please wait..."
        Me.lab_systems_status.Visible = False
        '
        'btn_decimal
        '
        Me.btn_decimal.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_decimal.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_decimal.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_decimal.ForeColor = System.Drawing.Color.Black
        Me.btn_decimal.Location = New System.Drawing.Point(649, 262)
        Me.btn_decimal.Name = "btn_decimal"
        Me.btn_decimal.Size = New System.Drawing.Size(60, 60)
        Me.btn_decimal.TabIndex = 46
        Me.btn_decimal.Text = "."
        Me.btn_decimal.UseVisualStyleBackColor = False
        '
        'btn_0
        '
        Me.btn_0.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_0.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_0.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_0.ForeColor = System.Drawing.Color.Black
        Me.btn_0.Location = New System.Drawing.Point(517, 262)
        Me.btn_0.Name = "btn_0"
        Me.btn_0.Size = New System.Drawing.Size(126, 60)
        Me.btn_0.TabIndex = 45
        Me.btn_0.Text = "0"
        Me.btn_0.UseVisualStyleBackColor = False
        '
        'btn_3
        '
        Me.btn_3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_3.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_3.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_3.ForeColor = System.Drawing.Color.Black
        Me.btn_3.Location = New System.Drawing.Point(649, 196)
        Me.btn_3.Name = "btn_3"
        Me.btn_3.Size = New System.Drawing.Size(60, 60)
        Me.btn_3.TabIndex = 44
        Me.btn_3.Text = "3"
        Me.btn_3.UseVisualStyleBackColor = False
        '
        'btn_2
        '
        Me.btn_2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_2.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_2.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_2.ForeColor = System.Drawing.Color.Black
        Me.btn_2.Location = New System.Drawing.Point(583, 196)
        Me.btn_2.Name = "btn_2"
        Me.btn_2.Size = New System.Drawing.Size(60, 60)
        Me.btn_2.TabIndex = 43
        Me.btn_2.Text = "2"
        Me.btn_2.UseVisualStyleBackColor = False
        '
        'btn_1
        '
        Me.btn_1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_1.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_1.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_1.ForeColor = System.Drawing.Color.Black
        Me.btn_1.Location = New System.Drawing.Point(517, 196)
        Me.btn_1.Name = "btn_1"
        Me.btn_1.Size = New System.Drawing.Size(60, 60)
        Me.btn_1.TabIndex = 42
        Me.btn_1.Text = "1"
        Me.btn_1.UseVisualStyleBackColor = False
        '
        'btn_6
        '
        Me.btn_6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_6.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_6.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_6.ForeColor = System.Drawing.Color.Black
        Me.btn_6.Location = New System.Drawing.Point(649, 130)
        Me.btn_6.Name = "btn_6"
        Me.btn_6.Size = New System.Drawing.Size(60, 60)
        Me.btn_6.TabIndex = 41
        Me.btn_6.Text = "6"
        Me.btn_6.UseVisualStyleBackColor = False
        '
        'btn_5
        '
        Me.btn_5.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_5.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_5.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_5.ForeColor = System.Drawing.Color.Black
        Me.btn_5.Location = New System.Drawing.Point(583, 130)
        Me.btn_5.Name = "btn_5"
        Me.btn_5.Size = New System.Drawing.Size(60, 60)
        Me.btn_5.TabIndex = 40
        Me.btn_5.Text = "5"
        Me.btn_5.UseVisualStyleBackColor = False
        '
        'btn_4
        '
        Me.btn_4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_4.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_4.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_4.ForeColor = System.Drawing.Color.Black
        Me.btn_4.Location = New System.Drawing.Point(517, 130)
        Me.btn_4.Name = "btn_4"
        Me.btn_4.Size = New System.Drawing.Size(60, 60)
        Me.btn_4.TabIndex = 39
        Me.btn_4.Text = "4"
        Me.btn_4.UseVisualStyleBackColor = False
        '
        'btn_9
        '
        Me.btn_9.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_9.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_9.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_9.ForeColor = System.Drawing.Color.Black
        Me.btn_9.Location = New System.Drawing.Point(649, 64)
        Me.btn_9.Name = "btn_9"
        Me.btn_9.Size = New System.Drawing.Size(60, 60)
        Me.btn_9.TabIndex = 38
        Me.btn_9.Text = "9"
        Me.btn_9.UseVisualStyleBackColor = False
        '
        'btn_8
        '
        Me.btn_8.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_8.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_8.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_8.ForeColor = System.Drawing.Color.Black
        Me.btn_8.Location = New System.Drawing.Point(583, 64)
        Me.btn_8.Name = "btn_8"
        Me.btn_8.Size = New System.Drawing.Size(60, 60)
        Me.btn_8.TabIndex = 37
        Me.btn_8.Text = "8"
        Me.btn_8.UseVisualStyleBackColor = False
        '
        'btn_7
        '
        Me.btn_7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_7.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_7.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_7.ForeColor = System.Drawing.Color.Black
        Me.btn_7.Location = New System.Drawing.Point(517, 64)
        Me.btn_7.Name = "btn_7"
        Me.btn_7.Size = New System.Drawing.Size(60, 60)
        Me.btn_7.TabIndex = 36
        Me.btn_7.Text = "7"
        Me.btn_7.UseVisualStyleBackColor = False
        '
        'btn_clr
        '
        Me.btn_clr.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_clr.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_clr.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_clr.ForeColor = System.Drawing.Color.White
        Me.btn_clr.Location = New System.Drawing.Point(715, 64)
        Me.btn_clr.Name = "btn_clr"
        Me.btn_clr.Size = New System.Drawing.Size(60, 126)
        Me.btn_clr.TabIndex = 48
        Me.btn_clr.Text = "CLR"
        Me.btn_clr.UseVisualStyleBackColor = False
        '
        'btn_ok
        '
        Me.btn_ok.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.btn_ok.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_ok.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ok.ForeColor = System.Drawing.Color.White
        Me.btn_ok.Location = New System.Drawing.Point(715, 196)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(60, 126)
        Me.btn_ok.TabIndex = 47
        Me.btn_ok.Text = "OK"
        Me.btn_ok.UseVisualStyleBackColor = False
        '
        'btn_5pounds
        '
        Me.btn_5pounds.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_5pounds.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_5pounds.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_5pounds.ForeColor = System.Drawing.Color.White
        Me.btn_5pounds.Location = New System.Drawing.Point(385, 130)
        Me.btn_5pounds.Name = "btn_5pounds"
        Me.btn_5pounds.Size = New System.Drawing.Size(60, 60)
        Me.btn_5pounds.TabIndex = 57
        Me.btn_5pounds.Text = "£5"
        Me.btn_5pounds.UseVisualStyleBackColor = False
        '
        'btn_10pounds
        '
        Me.btn_10pounds.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_10pounds.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_10pounds.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.btn_10pounds.ForeColor = System.Drawing.Color.White
        Me.btn_10pounds.Location = New System.Drawing.Point(451, 130)
        Me.btn_10pounds.Name = "btn_10pounds"
        Me.btn_10pounds.Size = New System.Drawing.Size(60, 60)
        Me.btn_10pounds.TabIndex = 56
        Me.btn_10pounds.Text = "£10"
        Me.btn_10pounds.UseVisualStyleBackColor = False
        '
        'btn_20pounds
        '
        Me.btn_20pounds.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_20pounds.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_20pounds.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_20pounds.ForeColor = System.Drawing.Color.White
        Me.btn_20pounds.Location = New System.Drawing.Point(385, 196)
        Me.btn_20pounds.Name = "btn_20pounds"
        Me.btn_20pounds.Size = New System.Drawing.Size(126, 60)
        Me.btn_20pounds.TabIndex = 55
        Me.btn_20pounds.Text = "£20"
        Me.btn_20pounds.UseVisualStyleBackColor = False
        '
        'btn_exact
        '
        Me.btn_exact.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_exact.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_exact.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_exact.ForeColor = System.Drawing.Color.White
        Me.btn_exact.Location = New System.Drawing.Point(385, 261)
        Me.btn_exact.Name = "btn_exact"
        Me.btn_exact.Size = New System.Drawing.Size(126, 60)
        Me.btn_exact.TabIndex = 54
        Me.btn_exact.Text = "Exact"
        Me.btn_exact.UseVisualStyleBackColor = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel3.Controls.Add(Me.GroupBox1)
        Me.Panel3.Location = New System.Drawing.Point(7, 449)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(768, 53)
        Me.Panel3.TabIndex = 58
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lab_instructions)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(762, 45)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cashier Information"
        '
        'lab_instructions
        '
        Me.lab_instructions.AutoSize = True
        Me.lab_instructions.ForeColor = System.Drawing.Color.White
        Me.lab_instructions.Location = New System.Drawing.Point(9, 22)
        Me.lab_instructions.Name = "lab_instructions"
        Me.lab_instructions.Size = New System.Drawing.Size(344, 15)
        Me.lab_instructions.TabIndex = 2
        Me.lab_instructions.Text = "Please select a new payment method from the panel above."
        '
        'TransactionWorker
        '
        Me.TransactionWorker.WorkerReportsProgress = True
        Me.TransactionWorker.WorkerSupportsCancellation = True
        '
        'btn_1pound
        '
        Me.btn_1pound.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_1pound.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_1pound.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_1pound.ForeColor = System.Drawing.Color.White
        Me.btn_1pound.Location = New System.Drawing.Point(385, 64)
        Me.btn_1pound.Name = "btn_1pound"
        Me.btn_1pound.Size = New System.Drawing.Size(60, 60)
        Me.btn_1pound.TabIndex = 59
        Me.btn_1pound.Text = "£1"
        Me.btn_1pound.UseVisualStyleBackColor = False
        '
        'btn_2pounds
        '
        Me.btn_2pounds.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_2pounds.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btn_2pounds.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_2pounds.ForeColor = System.Drawing.Color.White
        Me.btn_2pounds.Location = New System.Drawing.Point(452, 64)
        Me.btn_2pounds.Name = "btn_2pounds"
        Me.btn_2pounds.Size = New System.Drawing.Size(60, 60)
        Me.btn_2pounds.TabIndex = 60
        Me.btn_2pounds.Text = "£2"
        Me.btn_2pounds.UseVisualStyleBackColor = False
        '
        'TestWorker
        '
        Me.TestWorker.WorkerReportsProgress = True
        Me.TestWorker.WorkerSupportsCancellation = True
        '
        'MultiTender
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_2pounds)
        Me.Controls.Add(Me.btn_1pound)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.btn_5pounds)
        Me.Controls.Add(Me.btn_10pounds)
        Me.Controls.Add(Me.btn_20pounds)
        Me.Controls.Add(Me.btn_exact)
        Me.Controls.Add(Me.btn_clr)
        Me.Controls.Add(Me.btn_ok)
        Me.Controls.Add(Me.btn_decimal)
        Me.Controls.Add(Me.btn_0)
        Me.Controls.Add(Me.btn_3)
        Me.Controls.Add(Me.btn_2)
        Me.Controls.Add(Me.btn_1)
        Me.Controls.Add(Me.btn_6)
        Me.Controls.Add(Me.btn_5)
        Me.Controls.Add(Me.btn_4)
        Me.Controls.Add(Me.btn_9)
        Me.Controls.Add(Me.btn_8)
        Me.Controls.Add(Me.btn_7)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.lv_payments)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximumSize = New System.Drawing.Size(800, 600)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "MultiTender"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Transaction Payment Window"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.tab_pay_buttons.ResumeLayout(False)
        Me.group_details.ResumeLayout(False)
        Me.group_details.PerformLayout()
        Me.group_account.ResumeLayout(False)
        Me.group_account.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
