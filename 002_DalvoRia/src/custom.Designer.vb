<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class custom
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(custom))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gb_1 = New System.Windows.Forms.GroupBox()
        Me.txt_1 = New System.Windows.Forms.TextBox()
        Me.gb_2 = New System.Windows.Forms.GroupBox()
        Me.txt_2 = New System.Windows.Forms.TextBox()
        Me.gb_3 = New System.Windows.Forms.GroupBox()
        Me.txt_3 = New System.Windows.Forms.TextBox()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_exit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_save = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.gb_1.SuspendLayout()
        Me.gb_2.SuspendLayout()
        Me.gb_3.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(617, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'gb_1
        '
        Me.gb_1.Controls.Add(Me.txt_1)
        Me.gb_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gb_1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.gb_1.Location = New System.Drawing.Point(12, 42)
        Me.gb_1.Name = "gb_1"
        Me.gb_1.Size = New System.Drawing.Size(617, 69)
        Me.gb_1.TabIndex = 1
        Me.gb_1.TabStop = False
        Me.gb_1.Text = "Custom field name 1"
        '
        'txt_1
        '
        Me.txt_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_1.Location = New System.Drawing.Point(17, 30)
        Me.txt_1.Name = "txt_1"
        Me.txt_1.Size = New System.Drawing.Size(582, 22)
        Me.txt_1.TabIndex = 0
        '
        'gb_2
        '
        Me.gb_2.Controls.Add(Me.txt_2)
        Me.gb_2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gb_2.ForeColor = System.Drawing.Color.RoyalBlue
        Me.gb_2.Location = New System.Drawing.Point(12, 117)
        Me.gb_2.Name = "gb_2"
        Me.gb_2.Size = New System.Drawing.Size(617, 69)
        Me.gb_2.TabIndex = 2
        Me.gb_2.TabStop = False
        Me.gb_2.Text = "Custom field name 2"
        '
        'txt_2
        '
        Me.txt_2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_2.Location = New System.Drawing.Point(17, 30)
        Me.txt_2.Name = "txt_2"
        Me.txt_2.Size = New System.Drawing.Size(582, 22)
        Me.txt_2.TabIndex = 0
        '
        'gb_3
        '
        Me.gb_3.Controls.Add(Me.txt_3)
        Me.gb_3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gb_3.ForeColor = System.Drawing.Color.RoyalBlue
        Me.gb_3.Location = New System.Drawing.Point(12, 192)
        Me.gb_3.Name = "gb_3"
        Me.gb_3.Size = New System.Drawing.Size(617, 66)
        Me.gb_3.TabIndex = 3
        Me.gb_3.TabStop = False
        Me.gb_3.Text = "Custom field name 3"
        '
        'txt_3
        '
        Me.txt_3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_3.Location = New System.Drawing.Point(17, 30)
        Me.txt_3.Name = "txt_3"
        Me.txt_3.Size = New System.Drawing.Size(582, 22)
        Me.txt_3.TabIndex = 0
        '
        'ToolStrip3
        '
        Me.ToolStrip3.AutoSize = False
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator13, Me.btn_exit, Me.ToolStripSeparator7, Me.btn_save, Me.ToolStripSeparator1})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 271)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(641, 40)
        Me.ToolStrip3.TabIndex = 25
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 40)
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
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 40)
        '
        'btn_save
        '
        Me.btn_save.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_save.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_save.Image = CType(resources.GetObject("btn_save.Image"), System.Drawing.Image)
        Me.btn_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(152, 37)
        Me.btn_save.Text = "Save Custom Data"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 40)
        '
        'custom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(641, 311)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.gb_3)
        Me.Controls.Add(Me.gb_2)
        Me.Controls.Add(Me.gb_1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "custom"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Custom Transaction Data"
        Me.gb_1.ResumeLayout(False)
        Me.gb_1.PerformLayout()
        Me.gb_2.ResumeLayout(False)
        Me.gb_2.PerformLayout()
        Me.gb_3.ResumeLayout(False)
        Me.gb_3.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gb_1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_1 As System.Windows.Forms.TextBox
    Friend WithEvents gb_2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_2 As System.Windows.Forms.TextBox
    Friend WithEvents gb_3 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_3 As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_exit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_save As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
End Class
