<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class measures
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(measures))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txt_price_single = New System.Windows.Forms.TextBox
        Me.check_half = New System.Windows.Forms.CheckBox
        Me.txt_price_half = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txt_price_double = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.check_double = New System.Windows.Forms.CheckBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_save = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_close = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.txt_max_units = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.check_refund_auth = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.check_age = New System.Windows.Forms.CheckBox
        Me.txt_age = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.check_text_note = New System.Windows.Forms.CheckBox
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(424, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Use the following fields to set fractional or multiple unit pricing for the selec" & _
            "ted stock item."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(165, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Single item price:"
        '
        'txt_price_single
        '
        Me.txt_price_single.Location = New System.Drawing.Point(258, 48)
        Me.txt_price_single.Name = "txt_price_single"
        Me.txt_price_single.ReadOnly = True
        Me.txt_price_single.Size = New System.Drawing.Size(70, 20)
        Me.txt_price_single.TabIndex = 2
        Me.txt_price_single.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'check_half
        '
        Me.check_half.AutoSize = True
        Me.check_half.Location = New System.Drawing.Point(61, 86)
        Me.check_half.Name = "check_half"
        Me.check_half.Size = New System.Drawing.Size(123, 17)
        Me.check_half.TabIndex = 3
        Me.check_half.Text = "Enable 1/2 Measure"
        Me.check_half.UseVisualStyleBackColor = True
        '
        'txt_price_half
        '
        Me.txt_price_half.Enabled = False
        Me.txt_price_half.Location = New System.Drawing.Point(258, 84)
        Me.txt_price_half.Name = "txt_price_half"
        Me.txt_price_half.Size = New System.Drawing.Size(70, 20)
        Me.txt_price_half.TabIndex = 5
        Me.txt_price_half.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(218, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Price:"
        '
        'txt_price_double
        '
        Me.txt_price_double.Enabled = False
        Me.txt_price_double.Location = New System.Drawing.Point(258, 119)
        Me.txt_price_double.Name = "txt_price_double"
        Me.txt_price_double.Size = New System.Drawing.Size(70, 20)
        Me.txt_price_double.TabIndex = 8
        Me.txt_price_double.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(218, 123)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Price:"
        '
        'check_double
        '
        Me.check_double.AutoSize = True
        Me.check_double.Location = New System.Drawing.Point(61, 122)
        Me.check_double.Name = "check_double"
        Me.check_double.Size = New System.Drawing.Size(140, 17)
        Me.check_double.TabIndex = 6
        Me.check_double.Text = "Enable Double Measure"
        Me.check_double.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.btn_save, Me.ToolStripSeparator2, Me.btn_close, Me.ToolStripSeparator3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 353)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(469, 40)
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 40)
        '
        'btn_save
        '
        Me.btn_save.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_save.Image = CType(resources.GetObject("btn_save.Image"), System.Drawing.Image)
        Me.btn_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(59, 37)
        Me.btn_save.Text = "Save"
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
        'txt_max_units
        '
        Me.txt_max_units.Location = New System.Drawing.Point(131, 157)
        Me.txt_max_units.Name = "txt_max_units"
        Me.txt_max_units.Size = New System.Drawing.Size(70, 20)
        Me.txt_max_units.TabIndex = 11
        Me.txt_max_units.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(25, 160)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Max Units Per Sale:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(207, 160)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "(leave blank for unrestricted)."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_max_units)
        Me.GroupBox1.Controls.Add(Me.txt_price_single)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.check_half)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txt_price_double)
        Me.GroupBox1.Controls.Add(Me.txt_price_half)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.check_double)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(443, 190)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Unit Measure"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.check_refund_auth)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.check_age)
        Me.GroupBox2.Controls.Add(Me.txt_age)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 208)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(442, 73)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Age Restrictions / Extended Authorisations"
        '
        'check_refund_auth
        '
        Me.check_refund_auth.AutoSize = True
        Me.check_refund_auth.Location = New System.Drawing.Point(12, 48)
        Me.check_refund_auth.Name = "check_refund_auth"
        Me.check_refund_auth.Size = New System.Drawing.Size(292, 17)
        Me.check_refund_auth.TabIndex = 14
        Me.check_refund_auth.Text = "Require admin user authorisation for refunds on this item."
        Me.check_refund_auth.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(294, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Required age:"
        '
        'check_age
        '
        Me.check_age.AutoSize = True
        Me.check_age.Location = New System.Drawing.Point(12, 25)
        Me.check_age.Name = "check_age"
        Me.check_age.Size = New System.Drawing.Size(255, 17)
        Me.check_age.TabIndex = 11
        Me.check_age.Text = "Show an age warning when the item is scanned."
        Me.check_age.UseVisualStyleBackColor = True
        '
        'txt_age
        '
        Me.txt_age.Enabled = False
        Me.txt_age.Location = New System.Drawing.Point(374, 23)
        Me.txt_age.Name = "txt_age"
        Me.txt_age.Size = New System.Drawing.Size(50, 20)
        Me.txt_age.TabIndex = 10
        Me.txt_age.Text = "18"
        Me.txt_age.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.check_text_note)
        Me.GroupBox3.Location = New System.Drawing.Point(13, 287)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(442, 50)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Extended Options"
        '
        'check_text_note
        '
        Me.check_text_note.AutoSize = True
        Me.check_text_note.Location = New System.Drawing.Point(12, 25)
        Me.check_text_note.Name = "check_text_note"
        Me.check_text_note.Size = New System.Drawing.Size(339, 17)
        Me.check_text_note.TabIndex = 11
        Me.check_text_note.Text = "Allow additional text note to be applied to this item during sale time."
        Me.check_text_note.UseVisualStyleBackColor = True
        '
        'measures
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(469, 393)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "measures"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Extended Item Data"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_price_single As System.Windows.Forms.TextBox
    Friend WithEvents check_half As System.Windows.Forms.CheckBox
    Friend WithEvents txt_price_half As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_price_double As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents check_double As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_save As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_close As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txt_max_units As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents check_age As System.Windows.Forms.CheckBox
    Friend WithEvents txt_age As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents check_refund_auth As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents check_text_note As System.Windows.Forms.CheckBox
End Class
