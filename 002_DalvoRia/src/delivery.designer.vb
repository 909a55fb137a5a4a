<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class delivery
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(delivery))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_barcode = New System.Windows.Forms.Button()
        Me.btn_stock_code = New System.Windows.Forms.Button()
        Me.btn_supplier_code = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.check_auto_close = New System.Windows.Forms.CheckBox()
        Me.check_labels = New System.Windows.Forms.CheckBox()
        Me.txt_delivery_quantity = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_current_quantity = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_description = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_code = New System.Windows.Forms.TextBox()
        Me.txt_instructions = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_add_stock = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_close = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.eeo_status = New System.Windows.Forms.ToolStripLabel()
        Me.txt_supplier_code = New System.Windows.Forms.TextBox()
        Me.lab = New System.Windows.Forms.Label()
        Me.txt_barcode = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_stock_code = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btn_edit_data = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(354, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please select the code entry method you will use to enter the new stock..."
        '
        'btn_barcode
        '
        Me.btn_barcode.BackColor = System.Drawing.Color.LightGreen
        Me.btn_barcode.Location = New System.Drawing.Point(15, 40)
        Me.btn_barcode.Name = "btn_barcode"
        Me.btn_barcode.Size = New System.Drawing.Size(140, 29)
        Me.btn_barcode.TabIndex = 1
        Me.btn_barcode.Text = "Barcode"
        Me.btn_barcode.UseVisualStyleBackColor = False
        '
        'btn_stock_code
        '
        Me.btn_stock_code.BackColor = System.Drawing.Color.Transparent
        Me.btn_stock_code.Location = New System.Drawing.Point(161, 40)
        Me.btn_stock_code.Name = "btn_stock_code"
        Me.btn_stock_code.Size = New System.Drawing.Size(140, 29)
        Me.btn_stock_code.TabIndex = 2
        Me.btn_stock_code.Text = "Stock Code"
        Me.btn_stock_code.UseVisualStyleBackColor = False
        '
        'btn_supplier_code
        '
        Me.btn_supplier_code.BackColor = System.Drawing.Color.Transparent
        Me.btn_supplier_code.Location = New System.Drawing.Point(307, 40)
        Me.btn_supplier_code.Name = "btn_supplier_code"
        Me.btn_supplier_code.Size = New System.Drawing.Size(140, 29)
        Me.btn_supplier_code.TabIndex = 3
        Me.btn_supplier_code.Text = "Supplier Code"
        Me.btn_supplier_code.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightSlateGray
        Me.Panel1.Controls.Add(Me.btn_edit_data)
        Me.Panel1.Controls.Add(Me.txt_stock_code)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.txt_barcode)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txt_supplier_code)
        Me.Panel1.Controls.Add(Me.lab)
        Me.Panel1.Controls.Add(Me.check_auto_close)
        Me.Panel1.Controls.Add(Me.check_labels)
        Me.Panel1.Controls.Add(Me.txt_delivery_quantity)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txt_current_quantity)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txt_description)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txt_code)
        Me.Panel1.Controls.Add(Me.txt_instructions)
        Me.Panel1.Location = New System.Drawing.Point(15, 75)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(432, 252)
        Me.Panel1.TabIndex = 4
        '
        'check_auto_close
        '
        Me.check_auto_close.AutoSize = True
        Me.check_auto_close.Checked = True
        Me.check_auto_close.CheckState = System.Windows.Forms.CheckState.Checked
        Me.check_auto_close.ForeColor = System.Drawing.Color.White
        Me.check_auto_close.Location = New System.Drawing.Point(15, 221)
        Me.check_auto_close.Name = "check_auto_close"
        Me.check_auto_close.Size = New System.Drawing.Size(216, 17)
        Me.check_auto_close.TabIndex = 14
        Me.check_auto_close.Text = "Auto close form after stock level update."
        Me.check_auto_close.UseVisualStyleBackColor = True
        '
        'check_labels
        '
        Me.check_labels.AutoSize = True
        Me.check_labels.ForeColor = System.Drawing.Color.White
        Me.check_labels.Location = New System.Drawing.Point(15, 198)
        Me.check_labels.Name = "check_labels"
        Me.check_labels.Size = New System.Drawing.Size(174, 17)
        Me.check_labels.TabIndex = 13
        Me.check_labels.Text = "Add stock labels to label buffer."
        Me.check_labels.UseVisualStyleBackColor = True
        '
        'txt_delivery_quantity
        '
        Me.txt_delivery_quantity.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_delivery_quantity.ForeColor = System.Drawing.Color.Black
        Me.txt_delivery_quantity.Location = New System.Drawing.Point(355, 113)
        Me.txt_delivery_quantity.Name = "txt_delivery_quantity"
        Me.txt_delivery_quantity.Size = New System.Drawing.Size(56, 26)
        Me.txt_delivery_quantity.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(282, 121)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Delivery Qty:"
        '
        'txt_current_quantity
        '
        Me.txt_current_quantity.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_current_quantity.ForeColor = System.Drawing.Color.Black
        Me.txt_current_quantity.Location = New System.Drawing.Point(355, 81)
        Me.txt_current_quantity.Name = "txt_current_quantity"
        Me.txt_current_quantity.ReadOnly = True
        Me.txt_current_quantity.Size = New System.Drawing.Size(56, 26)
        Me.txt_current_quantity.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(286, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Current Qty:"
        '
        'txt_description
        '
        Me.txt_description.Location = New System.Drawing.Point(96, 159)
        Me.txt_description.Name = "txt_description"
        Me.txt_description.ReadOnly = True
        Me.txt_description.Size = New System.Drawing.Size(315, 20)
        Me.txt_description.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(27, 162)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Description:"
        '
        'txt_code
        '
        Me.txt_code.BackColor = System.Drawing.Color.LemonChiffon
        Me.txt_code.Location = New System.Drawing.Point(17, 36)
        Me.txt_code.Name = "txt_code"
        Me.txt_code.Size = New System.Drawing.Size(167, 20)
        Me.txt_code.TabIndex = 6
        '
        'txt_instructions
        '
        Me.txt_instructions.AutoSize = True
        Me.txt_instructions.ForeColor = System.Drawing.Color.White
        Me.txt_instructions.Location = New System.Drawing.Point(14, 11)
        Me.txt_instructions.Name = "txt_instructions"
        Me.txt_instructions.Size = New System.Drawing.Size(232, 13)
        Me.txt_instructions.TabIndex = 5
        Me.txt_instructions.Text = "Barcode Entry - Please scan the item barcode..."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.btn_add_stock, Me.ToolStripSeparator2, Me.btn_close, Me.ToolStripSeparator3, Me.eeo_status})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 345)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(462, 40)
        Me.ToolStrip1.TabIndex = 10
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 40)
        '
        'btn_add_stock
        '
        Me.btn_add_stock.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_add_stock.Image = CType(resources.GetObject("btn_add_stock.Image"), System.Drawing.Image)
        Me.btn_add_stock.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_add_stock.Name = "btn_add_stock"
        Me.btn_add_stock.Size = New System.Drawing.Size(135, 37)
        Me.btn_add_stock.Text = "Update Stock Level"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 40)
        '
        'btn_close
        '
        Me.btn_close.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_close.Image = CType(resources.GetObject("btn_close.Image"), System.Drawing.Image)
        Me.btn_close.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(64, 37)
        Me.btn_close.Text = "Close"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 40)
        '
        'eeo_status
        '
        Me.eeo_status.AutoSize = False
        Me.eeo_status.BackColor = System.Drawing.Color.LightGreen
        Me.eeo_status.Margin = New System.Windows.Forms.Padding(15, 1, 0, 2)
        Me.eeo_status.Name = "eeo_status"
        Me.eeo_status.Size = New System.Drawing.Size(164, 25)
        Me.eeo_status.Text = "Connecting to web server(s)..."
        Me.eeo_status.Visible = False
        '
        'txt_supplier_code
        '
        Me.txt_supplier_code.Location = New System.Drawing.Point(96, 133)
        Me.txt_supplier_code.Name = "txt_supplier_code"
        Me.txt_supplier_code.ReadOnly = True
        Me.txt_supplier_code.Size = New System.Drawing.Size(138, 20)
        Me.txt_supplier_code.TabIndex = 16
        '
        'lab
        '
        Me.lab.AutoSize = True
        Me.lab.ForeColor = System.Drawing.Color.White
        Me.lab.Location = New System.Drawing.Point(14, 136)
        Me.lab.Name = "lab"
        Me.lab.Size = New System.Drawing.Size(76, 13)
        Me.lab.TabIndex = 15
        Me.lab.Text = "Supplier Code:"
        '
        'txt_barcode
        '
        Me.txt_barcode.Location = New System.Drawing.Point(96, 107)
        Me.txt_barcode.Name = "txt_barcode"
        Me.txt_barcode.ReadOnly = True
        Me.txt_barcode.Size = New System.Drawing.Size(138, 20)
        Me.txt_barcode.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(40, 110)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Barcode:"
        '
        'txt_stock_code
        '
        Me.txt_stock_code.Location = New System.Drawing.Point(96, 81)
        Me.txt_stock_code.Name = "txt_stock_code"
        Me.txt_stock_code.ReadOnly = True
        Me.txt_stock_code.Size = New System.Drawing.Size(138, 20)
        Me.txt_stock_code.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(24, 84)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Stock Code:"
        '
        'btn_edit_data
        '
        Me.btn_edit_data.BackColor = System.Drawing.Color.Transparent
        Me.btn_edit_data.Location = New System.Drawing.Point(277, 198)
        Me.btn_edit_data.Name = "btn_edit_data"
        Me.btn_edit_data.Size = New System.Drawing.Size(134, 40)
        Me.btn_edit_data.TabIndex = 21
        Me.btn_edit_data.Text = "Edit Data"
        Me.btn_edit_data.UseVisualStyleBackColor = False
        '
        'delivery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(462, 385)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btn_supplier_code)
        Me.Controls.Add(Me.btn_stock_code)
        Me.Controls.Add(Me.btn_barcode)
        Me.Controls.Add(Me.Label1)
        Me.Name = "delivery"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Stock Delivery"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_barcode As System.Windows.Forms.Button
    Friend WithEvents btn_stock_code As System.Windows.Forms.Button
    Friend WithEvents btn_supplier_code As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_code As System.Windows.Forms.TextBox
    Friend WithEvents txt_instructions As System.Windows.Forms.Label
    Friend WithEvents txt_current_quantity As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_description As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_add_stock As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_close As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txt_delivery_quantity As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents check_labels As CheckBox
    Friend WithEvents eeo_status As ToolStripLabel
    Friend WithEvents check_auto_close As CheckBox
    Friend WithEvents txt_supplier_code As TextBox
    Friend WithEvents lab As Label
    Friend WithEvents txt_stock_code As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txt_barcode As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents btn_edit_data As Button
End Class
