<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class purchase_orders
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(purchase_orders))
        Me.Label1 = New System.Windows.Forms.Label
        Me.POGrid = New System.Windows.Forms.DataGridView
        Me.btn_import_reorder = New System.Windows.Forms.Button
        Me.btn_save = New System.Windows.Forms.Button
        Me.btn_open = New System.Windows.Forms.Button
        Me.btn_email = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lab_tax_total = New System.Windows.Forms.Label
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_exit = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator
        Me.pb = New System.Windows.Forms.ToolStripProgressBar
        Me.lab_status = New System.Windows.Forms.ToolStripLabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btn_notes_internal = New System.Windows.Forms.Button
        Me.btn_notes_supplier = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.txt_notes = New System.Windows.Forms.TextBox
        Me.txt_name = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txt_time = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cb_state = New System.Windows.Forms.ComboBox
        Me.txt_supplier = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txt_po_number = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.html_worker = New System.ComponentModel.BackgroundWorker
        Me.txt_sub_total = New System.Windows.Forms.Label
        Me.txt_tax = New System.Windows.Forms.Label
        Me.txt_total = New System.Windows.Forms.Label
        Me.btn_add_stock = New System.Windows.Forms.Button
        Me.stock_update_worker = New System.ComponentModel.BackgroundWorker
        Me.TimerColours = New System.Windows.Forms.Timer(Me.components)
        Me.email_worker = New System.ComponentModel.BackgroundWorker
        CType(Me.POGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(467, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Use the following options to either recall a previous purchase order or save a ne" & _
            "w purchase order."
        '
        'POGrid
        '
        Me.POGrid.AllowUserToAddRows = False
        Me.POGrid.AllowUserToDeleteRows = False
        Me.POGrid.AllowUserToResizeRows = False
        Me.POGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.POGrid.Location = New System.Drawing.Point(15, 83)
        Me.POGrid.Name = "POGrid"
        Me.POGrid.Size = New System.Drawing.Size(981, 493)
        Me.POGrid.TabIndex = 1
        '
        'btn_import_reorder
        '
        Me.btn_import_reorder.Image = CType(resources.GetObject("btn_import_reorder.Image"), System.Drawing.Image)
        Me.btn_import_reorder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_import_reorder.Location = New System.Drawing.Point(15, 37)
        Me.btn_import_reorder.Name = "btn_import_reorder"
        Me.btn_import_reorder.Size = New System.Drawing.Size(182, 40)
        Me.btn_import_reorder.TabIndex = 2
        Me.btn_import_reorder.Text = "Import From Reorder Report"
        Me.btn_import_reorder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_import_reorder.UseVisualStyleBackColor = True
        '
        'btn_save
        '
        Me.btn_save.Image = CType(resources.GetObject("btn_save.Image"), System.Drawing.Image)
        Me.btn_save.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_save.Location = New System.Drawing.Point(359, 37)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(156, 40)
        Me.btn_save.TabIndex = 3
        Me.btn_save.Text = "Save Purchase Order"
        Me.btn_save.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_save.UseVisualStyleBackColor = True
        '
        'btn_open
        '
        Me.btn_open.Image = CType(resources.GetObject("btn_open.Image"), System.Drawing.Image)
        Me.btn_open.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_open.Location = New System.Drawing.Point(203, 37)
        Me.btn_open.Name = "btn_open"
        Me.btn_open.Size = New System.Drawing.Size(150, 40)
        Me.btn_open.TabIndex = 4
        Me.btn_open.Text = "Open Purchase Order"
        Me.btn_open.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_open.UseVisualStyleBackColor = True
        '
        'btn_email
        '
        Me.btn_email.Image = CType(resources.GetObject("btn_email.Image"), System.Drawing.Image)
        Me.btn_email.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_email.Location = New System.Drawing.Point(824, 37)
        Me.btn_email.Name = "btn_email"
        Me.btn_email.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btn_email.Size = New System.Drawing.Size(172, 40)
        Me.btn_email.TabIndex = 5
        Me.btn_email.Text = "Print / Email To Supplier"
        Me.btn_email.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_email.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(848, 643)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Total:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(821, 587)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Sub Total:"
        '
        'lab_tax_total
        '
        Me.lab_tax_total.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_tax_total.AutoSize = True
        Me.lab_tax_total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_tax_total.Location = New System.Drawing.Point(856, 615)
        Me.lab_tax_total.Name = "lab_tax_total"
        Me.lab_tax_total.Size = New System.Drawing.Size(34, 16)
        Me.lab_tax_total.TabIndex = 11
        Me.lab_tax_total.Text = "Tax:"
        '
        'ToolStrip6
        '
        Me.ToolStrip6.AutoSize = False
        Me.ToolStrip6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip6.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip6.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator27, Me.btn_exit, Me.ToolStripSeparator32, Me.pb, Me.lab_status})
        Me.ToolStrip6.Location = New System.Drawing.Point(0, 692)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.Size = New System.Drawing.Size(1008, 40)
        Me.ToolStrip6.TabIndex = 21
        Me.ToolStrip6.Text = "ToolStrip6"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(6, 40)
        '
        'btn_exit
        '
        Me.btn_exit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_exit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_exit.Image = CType(resources.GetObject("btn_exit.Image"), System.Drawing.Image)
        Me.btn_exit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_exit.Name = "btn_exit"
        Me.btn_exit.Size = New System.Drawing.Size(223, 37)
        Me.btn_exit.Text = "Exit Purchase Order Manager"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(6, 40)
        '
        'pb
        '
        Me.pb.AutoSize = False
        Me.pb.Margin = New System.Windows.Forms.Padding(8, 2, 1, 1)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(150, 20)
        Me.pb.Visible = False
        '
        'lab_status
        '
        Me.lab_status.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.lab_status.Name = "lab_status"
        Me.lab_status.Size = New System.Drawing.Size(91, 37)
        Me.lab_status.Text = "Sending email..."
        Me.lab_status.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btn_notes_internal)
        Me.GroupBox1.Controls.Add(Me.btn_notes_supplier)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txt_notes)
        Me.GroupBox1.Controls.Add(Me.txt_name)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txt_time)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cb_state)
        Me.GroupBox1.Controls.Add(Me.txt_supplier)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txt_po_number)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 582)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(790, 100)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Selected Purchase Order Details"
        '
        'btn_notes_internal
        '
        Me.btn_notes_internal.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_notes_internal.Location = New System.Drawing.Point(588, 9)
        Me.btn_notes_internal.Name = "btn_notes_internal"
        Me.btn_notes_internal.Size = New System.Drawing.Size(90, 20)
        Me.btn_notes_internal.TabIndex = 13
        Me.btn_notes_internal.Text = "Internal Note"
        Me.btn_notes_internal.UseVisualStyleBackColor = True
        '
        'btn_notes_supplier
        '
        Me.btn_notes_supplier.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_notes_supplier.Location = New System.Drawing.Point(684, 9)
        Me.btn_notes_supplier.Name = "btn_notes_supplier"
        Me.btn_notes_supplier.Size = New System.Drawing.Size(90, 20)
        Me.btn_notes_supplier.TabIndex = 12
        Me.btn_notes_supplier.Text = "Supplier Note"
        Me.btn_notes_supplier.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(515, 13)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 13)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Order Notes:"
        '
        'txt_notes
        '
        Me.txt_notes.Location = New System.Drawing.Point(516, 30)
        Me.txt_notes.Multiline = True
        Me.txt_notes.Name = "txt_notes"
        Me.txt_notes.Size = New System.Drawing.Size(258, 60)
        Me.txt_notes.TabIndex = 10
        '
        'txt_name
        '
        Me.txt_name.Location = New System.Drawing.Point(354, 47)
        Me.txt_name.Name = "txt_name"
        Me.txt_name.Size = New System.Drawing.Size(140, 20)
        Me.txt_name.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(280, 50)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Buyer Name:"
        '
        'txt_time
        '
        Me.txt_time.Location = New System.Drawing.Point(91, 73)
        Me.txt_time.Name = "txt_time"
        Me.txt_time.ReadOnly = True
        Me.txt_time.Size = New System.Drawing.Size(168, 20)
        Me.txt_time.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Creation Time:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(279, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Order Status:"
        '
        'cb_state
        '
        Me.cb_state.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_state.FormattingEnabled = True
        Me.cb_state.Items.AddRange(New Object() {"In Progress", "Order Placed", "Order Confirmed", "Goods Dispatched", "Goods Delivered", "Order Closed"})
        Me.cb_state.Location = New System.Drawing.Point(354, 19)
        Me.cb_state.Name = "cb_state"
        Me.cb_state.Size = New System.Drawing.Size(140, 21)
        Me.cb_state.TabIndex = 4
        '
        'txt_supplier
        '
        Me.txt_supplier.Location = New System.Drawing.Point(91, 47)
        Me.txt_supplier.Name = "txt_supplier"
        Me.txt_supplier.ReadOnly = True
        Me.txt_supplier.Size = New System.Drawing.Size(168, 20)
        Me.txt_supplier.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(37, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Supplier:"
        '
        'txt_po_number
        '
        Me.txt_po_number.Location = New System.Drawing.Point(91, 21)
        Me.txt_po_number.Name = "txt_po_number"
        Me.txt_po_number.ReadOnly = True
        Me.txt_po_number.Size = New System.Drawing.Size(100, 20)
        Me.txt_po_number.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "PO Number:"
        '
        'html_worker
        '
        Me.html_worker.WorkerReportsProgress = True
        Me.html_worker.WorkerSupportsCancellation = True
        '
        'txt_sub_total
        '
        Me.txt_sub_total.BackColor = System.Drawing.Color.White
        Me.txt_sub_total.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_sub_total.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_sub_total.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txt_sub_total.Location = New System.Drawing.Point(896, 585)
        Me.txt_sub_total.Name = "txt_sub_total"
        Me.txt_sub_total.Size = New System.Drawing.Size(100, 22)
        Me.txt_sub_total.TabIndex = 23
        Me.txt_sub_total.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_tax
        '
        Me.txt_tax.BackColor = System.Drawing.Color.White
        Me.txt_tax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_tax.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_tax.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txt_tax.Location = New System.Drawing.Point(896, 613)
        Me.txt_tax.Name = "txt_tax"
        Me.txt_tax.Size = New System.Drawing.Size(100, 22)
        Me.txt_tax.TabIndex = 24
        Me.txt_tax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_total
        '
        Me.txt_total.BackColor = System.Drawing.Color.White
        Me.txt_total.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_total.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_total.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txt_total.Location = New System.Drawing.Point(896, 641)
        Me.txt_total.Name = "txt_total"
        Me.txt_total.Size = New System.Drawing.Size(100, 22)
        Me.txt_total.TabIndex = 25
        Me.txt_total.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_add_stock
        '
        Me.btn_add_stock.Enabled = False
        Me.btn_add_stock.Image = CType(resources.GetObject("btn_add_stock.Image"), System.Drawing.Image)
        Me.btn_add_stock.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_add_stock.Location = New System.Drawing.Point(699, 37)
        Me.btn_add_stock.Name = "btn_add_stock"
        Me.btn_add_stock.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btn_add_stock.Size = New System.Drawing.Size(119, 40)
        Me.btn_add_stock.TabIndex = 26
        Me.btn_add_stock.Text = "Add To Stock"
        Me.btn_add_stock.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_add_stock.UseVisualStyleBackColor = True
        '
        'stock_update_worker
        '
        Me.stock_update_worker.WorkerReportsProgress = True
        Me.stock_update_worker.WorkerSupportsCancellation = True
        '
        'TimerColours
        '
        Me.TimerColours.Enabled = True
        Me.TimerColours.Interval = 500
        '
        'email_worker
        '
        Me.email_worker.WorkerReportsProgress = True
        Me.email_worker.WorkerSupportsCancellation = True
        '
        'purchase_orders
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 732)
        Me.Controls.Add(Me.btn_add_stock)
        Me.Controls.Add(Me.txt_total)
        Me.Controls.Add(Me.txt_tax)
        Me.Controls.Add(Me.txt_sub_total)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip6)
        Me.Controls.Add(Me.lab_tax_total)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btn_email)
        Me.Controls.Add(Me.btn_open)
        Me.Controls.Add(Me.btn_save)
        Me.Controls.Add(Me.btn_import_reorder)
        Me.Controls.Add(Me.POGrid)
        Me.Controls.Add(Me.Label1)
        Me.Name = "purchase_orders"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Purchase Orders"
        CType(Me.POGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents POGrid As System.Windows.Forms.DataGridView
    Friend WithEvents btn_import_reorder As System.Windows.Forms.Button
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents btn_open As System.Windows.Forms.Button
    Friend WithEvents btn_email As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lab_tax_total As System.Windows.Forms.Label
    Friend WithEvents ToolStrip6 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_exit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_supplier As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_po_number As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cb_state As System.Windows.Forms.ComboBox
    Friend WithEvents txt_time As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_name As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_notes As System.Windows.Forms.TextBox
    Friend WithEvents pb As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lab_status As System.Windows.Forms.ToolStripLabel
    Friend WithEvents html_worker As System.ComponentModel.BackgroundWorker
    Friend WithEvents txt_sub_total As System.Windows.Forms.Label
    Friend WithEvents txt_tax As System.Windows.Forms.Label
    Friend WithEvents txt_total As System.Windows.Forms.Label
    Friend WithEvents btn_add_stock As System.Windows.Forms.Button
    Friend WithEvents stock_update_worker As System.ComponentModel.BackgroundWorker
    Friend WithEvents TimerColours As System.Windows.Forms.Timer
    Friend WithEvents btn_notes_supplier As System.Windows.Forms.Button
    Friend WithEvents btn_notes_internal As System.Windows.Forms.Button
    Friend WithEvents email_worker As System.ComponentModel.BackgroundWorker
End Class
