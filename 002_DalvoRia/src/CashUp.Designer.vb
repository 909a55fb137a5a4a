<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CashUp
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CashUp))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txt_expected_cash = New System.Windows.Forms.TextBox
        Me.txt_actual_cash = New System.Windows.Forms.TextBox
        Me.txt_expected_cheques = New System.Windows.Forms.TextBox
        Me.txt_expected_cards = New System.Windows.Forms.TextBox
        Me.txt_actual_cards = New System.Windows.Forms.TextBox
        Me.txt_actual_cheques = New System.Windows.Forms.TextBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_print = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_submit = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_close = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_drawer = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txt_float = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txt_txn_to = New System.Windows.Forms.TextBox
        Me.txt_txn_from = New System.Windows.Forms.TextBox
        Me.txt_report_id = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txt_error_cash = New System.Windows.Forms.TextBox
        Me.txt_error_cheques = New System.Windows.Forms.TextBox
        Me.txt_error_cards = New System.Windows.Forms.TextBox
        Me.txt_total_error = New System.Windows.Forms.TextBox
        Me.txt_total_actual = New System.Windows.Forms.TextBox
        Me.txt_total_expected = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.gb_float = New System.Windows.Forms.GroupBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.txt_removal_float = New System.Windows.Forms.TextBox
        Me.txt_removal_value = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.txt_fixed_float = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txt_required_removal = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.gb_float.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(659, 43)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 188)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Cash (inc float):"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(44, 225)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Cheques:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(59, 263)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Cards:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(111, 167)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Expected Value"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(224, 167)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Actual Value"
        '
        'txt_expected_cash
        '
        Me.txt_expected_cash.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_expected_cash.Location = New System.Drawing.Point(102, 185)
        Me.txt_expected_cash.Name = "txt_expected_cash"
        Me.txt_expected_cash.ReadOnly = True
        Me.txt_expected_cash.Size = New System.Drawing.Size(100, 20)
        Me.txt_expected_cash.TabIndex = 7
        Me.txt_expected_cash.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_actual_cash
        '
        Me.txt_actual_cash.BackColor = System.Drawing.Color.LightYellow
        Me.txt_actual_cash.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_actual_cash.Location = New System.Drawing.Point(208, 185)
        Me.txt_actual_cash.Name = "txt_actual_cash"
        Me.txt_actual_cash.Size = New System.Drawing.Size(100, 20)
        Me.txt_actual_cash.TabIndex = 8
        Me.txt_actual_cash.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_expected_cheques
        '
        Me.txt_expected_cheques.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_expected_cheques.Location = New System.Drawing.Point(102, 222)
        Me.txt_expected_cheques.Name = "txt_expected_cheques"
        Me.txt_expected_cheques.ReadOnly = True
        Me.txt_expected_cheques.Size = New System.Drawing.Size(100, 20)
        Me.txt_expected_cheques.TabIndex = 10
        Me.txt_expected_cheques.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_expected_cards
        '
        Me.txt_expected_cards.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_expected_cards.Location = New System.Drawing.Point(102, 260)
        Me.txt_expected_cards.Name = "txt_expected_cards"
        Me.txt_expected_cards.ReadOnly = True
        Me.txt_expected_cards.Size = New System.Drawing.Size(100, 20)
        Me.txt_expected_cards.TabIndex = 11
        Me.txt_expected_cards.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_actual_cards
        '
        Me.txt_actual_cards.BackColor = System.Drawing.Color.LightYellow
        Me.txt_actual_cards.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_actual_cards.Location = New System.Drawing.Point(208, 260)
        Me.txt_actual_cards.Name = "txt_actual_cards"
        Me.txt_actual_cards.Size = New System.Drawing.Size(100, 20)
        Me.txt_actual_cards.TabIndex = 13
        Me.txt_actual_cards.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_actual_cheques
        '
        Me.txt_actual_cheques.BackColor = System.Drawing.Color.LightYellow
        Me.txt_actual_cheques.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_actual_cheques.Location = New System.Drawing.Point(208, 222)
        Me.txt_actual_cheques.Name = "txt_actual_cheques"
        Me.txt_actual_cheques.Size = New System.Drawing.Size(100, 20)
        Me.txt_actual_cheques.TabIndex = 12
        Me.txt_actual_cheques.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator5, Me.btn_print, Me.ToolStripSeparator1, Me.btn_submit, Me.ToolStripSeparator2, Me.ToolStripSeparator3, Me.btn_close, Me.ToolStripSeparator4, Me.btn_drawer, Me.ToolStripSeparator6})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 361)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(677, 40)
        Me.ToolStrip1.TabIndex = 16
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 40)
        '
        'btn_print
        '
        Me.btn_print.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_print.AutoSize = False
        Me.btn_print.Enabled = False
        Me.btn_print.Image = CType(resources.GetObject("btn_print.Image"), System.Drawing.Image)
        Me.btn_print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(112, 37)
        Me.btn_print.Text = "Print Z Receipt"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 40)
        '
        'btn_submit
        '
        Me.btn_submit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_submit.Enabled = False
        Me.btn_submit.Image = CType(resources.GetObject("btn_submit.Image"), System.Drawing.Image)
        Me.btn_submit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_submit.Name = "btn_submit"
        Me.btn_submit.Size = New System.Drawing.Size(154, 37)
        Me.btn_submit.Text = "Submit Balance Values"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 40)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 40)
        '
        'btn_close
        '
        Me.btn_close.Image = CType(resources.GetObject("btn_close.Image"), System.Drawing.Image)
        Me.btn_close.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(64, 37)
        Me.btn_close.Text = "Close"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 40)
        '
        'btn_drawer
        '
        Me.btn_drawer.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_drawer.Enabled = False
        Me.btn_drawer.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_drawer.Image = CType(resources.GetObject("btn_drawer.Image"), System.Drawing.Image)
        Me.btn_drawer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_drawer.Name = "btn_drawer"
        Me.btn_drawer.Size = New System.Drawing.Size(155, 37)
        Me.btn_drawer.Text = "Open Cash Drawer"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 40)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_float)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txt_txn_to)
        Me.GroupBox1.Controls.Add(Me.txt_txn_from)
        Me.GroupBox1.Controls.Add(Me.txt_report_id)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 65)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 88)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Z Report Details"
        '
        'txt_float
        '
        Me.txt_float.Location = New System.Drawing.Point(303, 24)
        Me.txt_float.Name = "txt_float"
        Me.txt_float.ReadOnly = True
        Me.txt_float.Size = New System.Drawing.Size(87, 20)
        Me.txt_float.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(228, 27)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 13)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Starting float:"
        '
        'txt_txn_to
        '
        Me.txt_txn_to.Location = New System.Drawing.Point(303, 52)
        Me.txt_txn_to.Name = "txt_txn_to"
        Me.txt_txn_to.ReadOnly = True
        Me.txt_txn_to.Size = New System.Drawing.Size(87, 20)
        Me.txt_txn_to.TabIndex = 10
        '
        'txt_txn_from
        '
        Me.txt_txn_from.Location = New System.Drawing.Point(114, 52)
        Me.txt_txn_from.Name = "txt_txn_from"
        Me.txt_txn_from.ReadOnly = True
        Me.txt_txn_from.Size = New System.Drawing.Size(87, 20)
        Me.txt_txn_from.TabIndex = 9
        '
        'txt_report_id
        '
        Me.txt_report_id.Location = New System.Drawing.Point(114, 24)
        Me.txt_report_id.Name = "txt_report_id"
        Me.txt_report_id.ReadOnly = True
        Me.txt_report_id.Size = New System.Drawing.Size(87, 20)
        Me.txt_report_id.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(212, 55)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(85, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Report to txn ID:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Report from txn ID:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(20, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Unique report ID:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(330, 167)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(66, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Discrepancy"
        '
        'txt_error_cash
        '
        Me.txt_error_cash.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_error_cash.Location = New System.Drawing.Point(314, 185)
        Me.txt_error_cash.Name = "txt_error_cash"
        Me.txt_error_cash.ReadOnly = True
        Me.txt_error_cash.Size = New System.Drawing.Size(100, 20)
        Me.txt_error_cash.TabIndex = 9
        Me.txt_error_cash.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_error_cheques
        '
        Me.txt_error_cheques.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_error_cheques.Location = New System.Drawing.Point(314, 222)
        Me.txt_error_cheques.Name = "txt_error_cheques"
        Me.txt_error_cheques.ReadOnly = True
        Me.txt_error_cheques.Size = New System.Drawing.Size(100, 20)
        Me.txt_error_cheques.TabIndex = 14
        Me.txt_error_cheques.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_error_cards
        '
        Me.txt_error_cards.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_error_cards.Location = New System.Drawing.Point(314, 260)
        Me.txt_error_cards.Name = "txt_error_cards"
        Me.txt_error_cards.ReadOnly = True
        Me.txt_error_cards.Size = New System.Drawing.Size(100, 20)
        Me.txt_error_cards.TabIndex = 15
        Me.txt_error_cards.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_total_error
        '
        Me.txt_total_error.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_total_error.Location = New System.Drawing.Point(262, 9)
        Me.txt_total_error.Name = "txt_total_error"
        Me.txt_total_error.ReadOnly = True
        Me.txt_total_error.Size = New System.Drawing.Size(100, 20)
        Me.txt_total_error.TabIndex = 21
        Me.txt_total_error.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_total_actual
        '
        Me.txt_total_actual.BackColor = System.Drawing.SystemColors.Control
        Me.txt_total_actual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_total_actual.Location = New System.Drawing.Point(156, 9)
        Me.txt_total_actual.Name = "txt_total_actual"
        Me.txt_total_actual.ReadOnly = True
        Me.txt_total_actual.Size = New System.Drawing.Size(100, 20)
        Me.txt_total_actual.TabIndex = 20
        Me.txt_total_actual.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_total_expected
        '
        Me.txt_total_expected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_total_expected.Location = New System.Drawing.Point(50, 9)
        Me.txt_total_expected.Name = "txt_total_expected"
        Me.txt_total_expected.ReadOnly = True
        Me.txt_total_expected.Size = New System.Drawing.Size(100, 20)
        Me.txt_total_expected.TabIndex = 19
        Me.txt_total_expected.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(7, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(34, 13)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "Total:"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel1.Controls.Add(Me.txt_total_actual)
        Me.Panel1.Controls.Add(Me.txt_total_error)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.txt_total_expected)
        Me.Panel1.Location = New System.Drawing.Point(52, 295)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(371, 38)
        Me.Panel1.TabIndex = 22
        '
        'gb_float
        '
        Me.gb_float.Controls.Add(Me.Panel3)
        Me.gb_float.Controls.Add(Me.Panel2)
        Me.gb_float.Location = New System.Drawing.Point(429, 65)
        Me.gb_float.Name = "gb_float"
        Me.gb_float.Size = New System.Drawing.Size(231, 278)
        Me.gb_float.TabIndex = 23
        Me.gb_float.TabStop = False
        Me.gb_float.Text = "Cash Float Reset Options"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel3.Controls.Add(Me.txt_removal_float)
        Me.Panel3.Controls.Add(Me.txt_removal_value)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Location = New System.Drawing.Point(12, 152)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(210, 116)
        Me.Panel3.TabIndex = 24
        '
        'txt_removal_float
        '
        Me.txt_removal_float.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_removal_float.Location = New System.Drawing.Point(55, 78)
        Me.txt_removal_float.Name = "txt_removal_float"
        Me.txt_removal_float.ReadOnly = True
        Me.txt_removal_float.Size = New System.Drawing.Size(100, 20)
        Me.txt_removal_float.TabIndex = 21
        Me.txt_removal_float.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_removal_value
        '
        Me.txt_removal_value.BackColor = System.Drawing.Color.LightYellow
        Me.txt_removal_value.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_removal_value.Location = New System.Drawing.Point(55, 28)
        Me.txt_removal_value.Name = "txt_removal_value"
        Me.txt_removal_value.Size = New System.Drawing.Size(100, 20)
        Me.txt_removal_value.TabIndex = 20
        Me.txt_removal_value.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(33, 62)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(144, 13)
        Me.Label15.TabIndex = 15
        Me.Label15.Text = "Float will be reset to value of:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(38, 12)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(128, 13)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "I wish to remove value of:"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel2.Controls.Add(Me.txt_fixed_float)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.txt_required_removal)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Location = New System.Drawing.Point(12, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(210, 116)
        Me.Panel2.TabIndex = 23
        '
        'txt_fixed_float
        '
        Me.txt_fixed_float.BackColor = System.Drawing.Color.LightYellow
        Me.txt_fixed_float.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_fixed_float.Location = New System.Drawing.Point(55, 31)
        Me.txt_fixed_float.Name = "txt_fixed_float"
        Me.txt_fixed_float.Size = New System.Drawing.Size(100, 20)
        Me.txt_fixed_float.TabIndex = 19
        Me.txt_fixed_float.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(7, 12)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(0, 13)
        Me.Label17.TabIndex = 18
        '
        'txt_required_removal
        '
        Me.txt_required_removal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_required_removal.Location = New System.Drawing.Point(55, 82)
        Me.txt_required_removal.Name = "txt_required_removal"
        Me.txt_required_removal.ReadOnly = True
        Me.txt_required_removal.Size = New System.Drawing.Size(100, 20)
        Me.txt_required_removal.TabIndex = 16
        Me.txt_required_removal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(36, 15)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(139, 13)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Reset float to fixed value of:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(44, 66)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(122, 13)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "Required removal value:"
        '
        'CashUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(677, 401)
        Me.ControlBox = False
        Me.Controls.Add(Me.gb_float)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.txt_error_cards)
        Me.Controls.Add(Me.txt_error_cheques)
        Me.Controls.Add(Me.txt_actual_cards)
        Me.Controls.Add(Me.txt_actual_cheques)
        Me.Controls.Add(Me.txt_expected_cards)
        Me.Controls.Add(Me.txt_expected_cheques)
        Me.Controls.Add(Me.txt_error_cash)
        Me.Controls.Add(Me.txt_actual_cash)
        Me.Controls.Add(Me.txt_expected_cash)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CashUp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Z Report / Payment Balance Screen"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.gb_float.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_expected_cash As System.Windows.Forms.TextBox
    Friend WithEvents txt_actual_cash As System.Windows.Forms.TextBox
    Friend WithEvents txt_expected_cheques As System.Windows.Forms.TextBox
    Friend WithEvents txt_expected_cards As System.Windows.Forms.TextBox
    Friend WithEvents txt_actual_cards As System.Windows.Forms.TextBox
    Friend WithEvents txt_actual_cheques As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_submit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_close As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_txn_to As System.Windows.Forms.TextBox
    Friend WithEvents txt_txn_from As System.Windows.Forms.TextBox
    Friend WithEvents txt_report_id As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btn_print As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_error_cash As System.Windows.Forms.TextBox
    Friend WithEvents txt_error_cheques As System.Windows.Forms.TextBox
    Friend WithEvents txt_error_cards As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txt_float As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_total_error As System.Windows.Forms.TextBox
    Friend WithEvents txt_total_actual As System.Windows.Forms.TextBox
    Friend WithEvents txt_total_expected As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents gb_float As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txt_fixed_float As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txt_required_removal As System.Windows.Forms.TextBox
    Friend WithEvents txt_removal_float As System.Windows.Forms.TextBox
    Friend WithEvents txt_removal_value As System.Windows.Forms.TextBox
    Friend WithEvents btn_drawer As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
End Class
