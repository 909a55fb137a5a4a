<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class keypad
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(keypad))
        Me.btn_7 = New System.Windows.Forms.Button()
        Me.btn_8 = New System.Windows.Forms.Button()
        Me.btn_9 = New System.Windows.Forms.Button()
        Me.btn_4 = New System.Windows.Forms.Button()
        Me.btn_5 = New System.Windows.Forms.Button()
        Me.btn_6 = New System.Windows.Forms.Button()
        Me.btn_1 = New System.Windows.Forms.Button()
        Me.btn_2 = New System.Windows.Forms.Button()
        Me.btn_3 = New System.Windows.Forms.Button()
        Me.btn_0 = New System.Windows.Forms.Button()
        Me.btn_decimal = New System.Windows.Forms.Button()
        Me.txt_screen = New System.Windows.Forms.TextBox()
        Me.btn_5pounds = New System.Windows.Forms.Button()
        Me.btn_10pounds = New System.Windows.Forms.Button()
        Me.btn_15pounds = New System.Windows.Forms.Button()
        Me.btn_20pounds = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.btn_sale = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_ok = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_clear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_1pound = New System.Windows.Forms.Button()
        Me.btn_2pounds = New System.Windows.Forms.Button()
        Me.btn_50p = New System.Windows.Forms.Button()
        Me.btn_99p = New System.Windows.Forms.Button()
        Me.btn_95p = New System.Windows.Forms.Button()
        Me.btn_sale.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_7
        '
        Me.btn_7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_7.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_7.ForeColor = System.Drawing.Color.Black
        Me.btn_7.Location = New System.Drawing.Point(290, 76)
        Me.btn_7.Name = "btn_7"
        Me.btn_7.Size = New System.Drawing.Size(60, 60)
        Me.btn_7.TabIndex = 0
        Me.btn_7.Text = "7"
        Me.btn_7.UseVisualStyleBackColor = False
        '
        'btn_8
        '
        Me.btn_8.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_8.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_8.ForeColor = System.Drawing.Color.Black
        Me.btn_8.Location = New System.Drawing.Point(356, 76)
        Me.btn_8.Name = "btn_8"
        Me.btn_8.Size = New System.Drawing.Size(60, 60)
        Me.btn_8.TabIndex = 1
        Me.btn_8.Text = "8"
        Me.btn_8.UseVisualStyleBackColor = False
        '
        'btn_9
        '
        Me.btn_9.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_9.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_9.ForeColor = System.Drawing.Color.Black
        Me.btn_9.Location = New System.Drawing.Point(422, 76)
        Me.btn_9.Name = "btn_9"
        Me.btn_9.Size = New System.Drawing.Size(60, 60)
        Me.btn_9.TabIndex = 2
        Me.btn_9.Text = "9"
        Me.btn_9.UseVisualStyleBackColor = False
        '
        'btn_4
        '
        Me.btn_4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_4.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_4.ForeColor = System.Drawing.Color.Black
        Me.btn_4.Location = New System.Drawing.Point(290, 142)
        Me.btn_4.Name = "btn_4"
        Me.btn_4.Size = New System.Drawing.Size(60, 60)
        Me.btn_4.TabIndex = 3
        Me.btn_4.Text = "4"
        Me.btn_4.UseVisualStyleBackColor = False
        '
        'btn_5
        '
        Me.btn_5.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_5.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_5.ForeColor = System.Drawing.Color.Black
        Me.btn_5.Location = New System.Drawing.Point(356, 142)
        Me.btn_5.Name = "btn_5"
        Me.btn_5.Size = New System.Drawing.Size(60, 60)
        Me.btn_5.TabIndex = 4
        Me.btn_5.Text = "5"
        Me.btn_5.UseVisualStyleBackColor = False
        '
        'btn_6
        '
        Me.btn_6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_6.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_6.ForeColor = System.Drawing.Color.Black
        Me.btn_6.Location = New System.Drawing.Point(422, 142)
        Me.btn_6.Name = "btn_6"
        Me.btn_6.Size = New System.Drawing.Size(60, 60)
        Me.btn_6.TabIndex = 5
        Me.btn_6.Text = "6"
        Me.btn_6.UseVisualStyleBackColor = False
        '
        'btn_1
        '
        Me.btn_1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_1.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_1.ForeColor = System.Drawing.Color.Black
        Me.btn_1.Location = New System.Drawing.Point(290, 208)
        Me.btn_1.Name = "btn_1"
        Me.btn_1.Size = New System.Drawing.Size(60, 60)
        Me.btn_1.TabIndex = 6
        Me.btn_1.Text = "1"
        Me.btn_1.UseVisualStyleBackColor = False
        '
        'btn_2
        '
        Me.btn_2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_2.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_2.ForeColor = System.Drawing.Color.Black
        Me.btn_2.Location = New System.Drawing.Point(356, 208)
        Me.btn_2.Name = "btn_2"
        Me.btn_2.Size = New System.Drawing.Size(60, 60)
        Me.btn_2.TabIndex = 7
        Me.btn_2.Text = "2"
        Me.btn_2.UseVisualStyleBackColor = False
        '
        'btn_3
        '
        Me.btn_3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_3.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_3.ForeColor = System.Drawing.Color.Black
        Me.btn_3.Location = New System.Drawing.Point(422, 208)
        Me.btn_3.Name = "btn_3"
        Me.btn_3.Size = New System.Drawing.Size(60, 60)
        Me.btn_3.TabIndex = 8
        Me.btn_3.Text = "3"
        Me.btn_3.UseVisualStyleBackColor = False
        '
        'btn_0
        '
        Me.btn_0.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_0.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_0.ForeColor = System.Drawing.Color.Black
        Me.btn_0.Location = New System.Drawing.Point(290, 274)
        Me.btn_0.Name = "btn_0"
        Me.btn_0.Size = New System.Drawing.Size(126, 60)
        Me.btn_0.TabIndex = 9
        Me.btn_0.Text = "0"
        Me.btn_0.UseVisualStyleBackColor = False
        '
        'btn_decimal
        '
        Me.btn_decimal.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btn_decimal.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_decimal.ForeColor = System.Drawing.Color.Black
        Me.btn_decimal.Location = New System.Drawing.Point(422, 274)
        Me.btn_decimal.Name = "btn_decimal"
        Me.btn_decimal.Size = New System.Drawing.Size(60, 60)
        Me.btn_decimal.TabIndex = 10
        Me.btn_decimal.Text = "."
        Me.btn_decimal.UseVisualStyleBackColor = False
        '
        'txt_screen
        '
        Me.txt_screen.BackColor = System.Drawing.SystemColors.Window
        Me.txt_screen.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_screen.ForeColor = System.Drawing.Color.Blue
        Me.txt_screen.Location = New System.Drawing.Point(289, 21)
        Me.txt_screen.Name = "txt_screen"
        Me.txt_screen.Size = New System.Drawing.Size(193, 38)
        Me.txt_screen.TabIndex = 11
        Me.txt_screen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_5pounds
        '
        Me.btn_5pounds.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_5pounds.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_5pounds.ForeColor = System.Drawing.Color.White
        Me.btn_5pounds.Location = New System.Drawing.Point(12, 208)
        Me.btn_5pounds.Name = "btn_5pounds"
        Me.btn_5pounds.Size = New System.Drawing.Size(126, 60)
        Me.btn_5pounds.TabIndex = 14
        Me.btn_5pounds.Text = "£5"
        Me.btn_5pounds.UseVisualStyleBackColor = False
        '
        'btn_10pounds
        '
        Me.btn_10pounds.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_10pounds.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_10pounds.ForeColor = System.Drawing.Color.White
        Me.btn_10pounds.Location = New System.Drawing.Point(144, 208)
        Me.btn_10pounds.Name = "btn_10pounds"
        Me.btn_10pounds.Size = New System.Drawing.Size(126, 60)
        Me.btn_10pounds.TabIndex = 15
        Me.btn_10pounds.Text = "£10"
        Me.btn_10pounds.UseVisualStyleBackColor = False
        '
        'btn_15pounds
        '
        Me.btn_15pounds.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_15pounds.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_15pounds.ForeColor = System.Drawing.Color.White
        Me.btn_15pounds.Location = New System.Drawing.Point(12, 272)
        Me.btn_15pounds.Name = "btn_15pounds"
        Me.btn_15pounds.Size = New System.Drawing.Size(126, 60)
        Me.btn_15pounds.TabIndex = 16
        Me.btn_15pounds.Text = "£15"
        Me.btn_15pounds.UseVisualStyleBackColor = False
        '
        'btn_20pounds
        '
        Me.btn_20pounds.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_20pounds.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_20pounds.ForeColor = System.Drawing.Color.White
        Me.btn_20pounds.Location = New System.Drawing.Point(144, 272)
        Me.btn_20pounds.Name = "btn_20pounds"
        Me.btn_20pounds.Size = New System.Drawing.Size(126, 60)
        Me.btn_20pounds.TabIndex = 17
        Me.btn_20pounds.Text = "£20"
        Me.btn_20pounds.UseVisualStyleBackColor = False
        '
        'btn_cancel
        '
        Me.btn_cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_cancel.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_cancel.ForeColor = System.Drawing.Color.White
        Me.btn_cancel.Location = New System.Drawing.Point(12, 12)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(258, 60)
        Me.btn_cancel.TabIndex = 18
        Me.btn_cancel.Text = "Cancel Item"
        Me.btn_cancel.UseVisualStyleBackColor = False
        '
        'btn_sale
        '
        Me.btn_sale.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btn_sale.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.btn_sale.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.btn_sale.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.btn_ok, Me.ToolStripSeparator1, Me.btn_clear, Me.ToolStripSeparator3})
        Me.btn_sale.Location = New System.Drawing.Point(0, 348)
        Me.btn_sale.Name = "btn_sale"
        Me.btn_sale.Size = New System.Drawing.Size(496, 55)
        Me.btn_sale.TabIndex = 35
        Me.btn_sale.Text = "ToolStrip1"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 55)
        '
        'btn_ok
        '
        Me.btn_ok.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_ok.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_ok.Image = CType(resources.GetObject("btn_ok.Image"), System.Drawing.Image)
        Me.btn_ok.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_ok.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(74, 52)
        Me.btn_ok.Text = "OK"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 55)
        '
        'btn_clear
        '
        Me.btn_clear.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_clear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_clear.Image = CType(resources.GetObject("btn_clear.Image"), System.Drawing.Image)
        Me.btn_clear.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_clear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_clear.Name = "btn_clear"
        Me.btn_clear.Size = New System.Drawing.Size(138, 52)
        Me.btn_clear.Text = "CLEAR SCREEN"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 55)
        '
        'btn_1pound
        '
        Me.btn_1pound.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_1pound.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_1pound.ForeColor = System.Drawing.Color.White
        Me.btn_1pound.Location = New System.Drawing.Point(12, 142)
        Me.btn_1pound.Name = "btn_1pound"
        Me.btn_1pound.Size = New System.Drawing.Size(126, 60)
        Me.btn_1pound.TabIndex = 36
        Me.btn_1pound.Text = "£1"
        Me.btn_1pound.UseVisualStyleBackColor = False
        '
        'btn_2pounds
        '
        Me.btn_2pounds.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_2pounds.Font = New System.Drawing.Font("Arial", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_2pounds.ForeColor = System.Drawing.Color.White
        Me.btn_2pounds.Location = New System.Drawing.Point(144, 142)
        Me.btn_2pounds.Name = "btn_2pounds"
        Me.btn_2pounds.Size = New System.Drawing.Size(126, 60)
        Me.btn_2pounds.TabIndex = 37
        Me.btn_2pounds.Text = "£2"
        Me.btn_2pounds.UseVisualStyleBackColor = False
        '
        'btn_50p
        '
        Me.btn_50p.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_50p.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_50p.ForeColor = System.Drawing.Color.White
        Me.btn_50p.Location = New System.Drawing.Point(12, 76)
        Me.btn_50p.Name = "btn_50p"
        Me.btn_50p.Size = New System.Drawing.Size(82, 60)
        Me.btn_50p.TabIndex = 43
        Me.btn_50p.Text = "50p"
        Me.btn_50p.UseVisualStyleBackColor = False
        '
        'btn_99p
        '
        Me.btn_99p.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_99p.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_99p.ForeColor = System.Drawing.Color.White
        Me.btn_99p.Location = New System.Drawing.Point(188, 76)
        Me.btn_99p.Name = "btn_99p"
        Me.btn_99p.Size = New System.Drawing.Size(82, 60)
        Me.btn_99p.TabIndex = 42
        Me.btn_99p.Text = "99p"
        Me.btn_99p.UseVisualStyleBackColor = False
        '
        'btn_95p
        '
        Me.btn_95p.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_95p.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_95p.ForeColor = System.Drawing.Color.White
        Me.btn_95p.Location = New System.Drawing.Point(100, 76)
        Me.btn_95p.Name = "btn_95p"
        Me.btn_95p.Size = New System.Drawing.Size(82, 60)
        Me.btn_95p.TabIndex = 41
        Me.btn_95p.Text = "95p"
        Me.btn_95p.UseVisualStyleBackColor = False
        '
        'keypad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(496, 403)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_50p)
        Me.Controls.Add(Me.btn_99p)
        Me.Controls.Add(Me.btn_95p)
        Me.Controls.Add(Me.btn_2pounds)
        Me.Controls.Add(Me.btn_1pound)
        Me.Controls.Add(Me.btn_sale)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.btn_20pounds)
        Me.Controls.Add(Me.btn_15pounds)
        Me.Controls.Add(Me.btn_10pounds)
        Me.Controls.Add(Me.btn_5pounds)
        Me.Controls.Add(Me.txt_screen)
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
        Me.MinimizeBox = False
        Me.Name = "keypad"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Keypad"
        Me.TopMost = True
        Me.btn_sale.ResumeLayout(False)
        Me.btn_sale.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_7 As System.Windows.Forms.Button
    Friend WithEvents btn_8 As System.Windows.Forms.Button
    Friend WithEvents btn_9 As System.Windows.Forms.Button
    Friend WithEvents btn_4 As System.Windows.Forms.Button
    Friend WithEvents btn_5 As System.Windows.Forms.Button
    Friend WithEvents btn_6 As System.Windows.Forms.Button
    Friend WithEvents btn_1 As System.Windows.Forms.Button
    Friend WithEvents btn_2 As System.Windows.Forms.Button
    Friend WithEvents btn_3 As System.Windows.Forms.Button
    Friend WithEvents btn_0 As System.Windows.Forms.Button
    Friend WithEvents btn_decimal As System.Windows.Forms.Button
    Friend WithEvents txt_screen As System.Windows.Forms.TextBox
    Friend WithEvents btn_5pounds As System.Windows.Forms.Button
    Friend WithEvents btn_10pounds As System.Windows.Forms.Button
    Friend WithEvents btn_15pounds As System.Windows.Forms.Button
    Friend WithEvents btn_20pounds As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
    Friend WithEvents btn_sale As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_ok As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_clear As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_1pound As System.Windows.Forms.Button
    Friend WithEvents btn_2pounds As System.Windows.Forms.Button
    Friend WithEvents btn_50p As System.Windows.Forms.Button
    Friend WithEvents btn_99p As System.Windows.Forms.Button
    Friend WithEvents btn_95p As System.Windows.Forms.Button
End Class
