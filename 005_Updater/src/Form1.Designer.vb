<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txt_current_updater = New System.Windows.Forms.Label
        Me.txt_current_epos = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btn_check = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_close = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.Label7 = New System.Windows.Forms.Label
        Me.Progress_bar = New System.Windows.Forms.ProgressBar
        Me.txt_result = New System.Windows.Forms.Label
        Me.group_final = New System.Windows.Forms.GroupBox
        Me.txt_latest_updater = New System.Windows.Forms.Label
        Me.btn_update_final = New System.Windows.Forms.Button
        Me.txt_latest_epos = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.group_beta = New System.Windows.Forms.GroupBox
        Me.txt_beta_rev = New System.Windows.Forms.Label
        Me.btn_update_beta = New System.Windows.Forms.Button
        Me.txt_main_beta = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.UpdateWorker = New System.ComponentModel.BackgroundWorker
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lab_connection = New System.Windows.Forms.Label
        Me.timer_connection = New System.Windows.Forms.Timer(Me.components)
        Me.timer_timeout = New System.Windows.Forms.Timer(Me.components)
        Me.txt_op = New System.Windows.Forms.RichTextBox
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.group_final.SuspendLayout()
        Me.group_beta.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_current_updater)
        Me.GroupBox1.Controls.Add(Me.txt_current_epos)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btn_check)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(13, 81)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(545, 83)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Currently Installed Versions"
        '
        'txt_current_updater
        '
        Me.txt_current_updater.BackColor = System.Drawing.Color.White
        Me.txt_current_updater.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_current_updater.ForeColor = System.Drawing.Color.Black
        Me.txt_current_updater.Location = New System.Drawing.Point(176, 49)
        Me.txt_current_updater.Name = "txt_current_updater"
        Me.txt_current_updater.Size = New System.Drawing.Size(87, 21)
        Me.txt_current_updater.TabIndex = 18
        Me.txt_current_updater.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_current_epos
        '
        Me.txt_current_epos.BackColor = System.Drawing.Color.White
        Me.txt_current_epos.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_current_epos.ForeColor = System.Drawing.Color.Black
        Me.txt_current_epos.Location = New System.Drawing.Point(176, 20)
        Me.txt_current_epos.Name = "txt_current_epos"
        Me.txt_current_epos.Size = New System.Drawing.Size(87, 21)
        Me.txt_current_epos.TabIndex = 17
        Me.txt_current_epos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(49, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Admin Utility Version:"
        '
        'btn_check
        '
        Me.btn_check.Enabled = False
        Me.btn_check.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_check.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_check.Image = CType(resources.GetObject("btn_check.Image"), System.Drawing.Image)
        Me.btn_check.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_check.Location = New System.Drawing.Point(304, 23)
        Me.btn_check.Name = "btn_check"
        Me.btn_check.Padding = New System.Windows.Forms.Padding(10, 0, 30, 0)
        Me.btn_check.Size = New System.Drawing.Size(225, 44)
        Me.btn_check.TabIndex = 7
        Me.btn_check.Text = "Check For Updates"
        Me.btn_check.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_check.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(49, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "DalvoRia Version:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(15, 365)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 15)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Current Operation:"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.btn_close, Me.ToolStripSeparator2})
        Me.ToolStrip1.Location = New System.Drawing.Point(10, 509)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(551, 55)
        Me.ToolStrip1.TabIndex = 8
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 55)
        '
        'btn_close
        '
        Me.btn_close.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_close.Image = CType(resources.GetObject("btn_close.Image"), System.Drawing.Image)
        Me.btn_close.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_close.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(77, 52)
        Me.btn_close.Text = "Exit"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 55)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(62, 484)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 15)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Progress:"
        '
        'Progress_bar
        '
        Me.Progress_bar.Location = New System.Drawing.Point(129, 484)
        Me.Progress_bar.Maximum = 5
        Me.Progress_bar.Name = "Progress_bar"
        Me.Progress_bar.Size = New System.Drawing.Size(428, 15)
        Me.Progress_bar.Step = 1
        Me.Progress_bar.TabIndex = 9
        '
        'txt_result
        '
        Me.txt_result.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_result.ForeColor = System.Drawing.Color.White
        Me.txt_result.Location = New System.Drawing.Point(16, 395)
        Me.txt_result.Name = "txt_result"
        Me.txt_result.Size = New System.Drawing.Size(102, 19)
        Me.txt_result.TabIndex = 12
        Me.txt_result.Text = "Success!"
        Me.txt_result.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.txt_result.Visible = False
        '
        'group_final
        '
        Me.group_final.Controls.Add(Me.txt_latest_updater)
        Me.group_final.Controls.Add(Me.btn_update_final)
        Me.group_final.Controls.Add(Me.txt_latest_epos)
        Me.group_final.Controls.Add(Me.Label4)
        Me.group_final.Controls.Add(Me.Label6)
        Me.group_final.Enabled = False
        Me.group_final.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.group_final.ForeColor = System.Drawing.Color.White
        Me.group_final.Location = New System.Drawing.Point(13, 175)
        Me.group_final.Name = "group_final"
        Me.group_final.Size = New System.Drawing.Size(545, 83)
        Me.group_final.TabIndex = 13
        Me.group_final.TabStop = False
        Me.group_final.Text = "Latest Full Release Versions Available"
        '
        'txt_latest_updater
        '
        Me.txt_latest_updater.BackColor = System.Drawing.Color.White
        Me.txt_latest_updater.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_latest_updater.ForeColor = System.Drawing.Color.Black
        Me.txt_latest_updater.Location = New System.Drawing.Point(173, 51)
        Me.txt_latest_updater.Name = "txt_latest_updater"
        Me.txt_latest_updater.Size = New System.Drawing.Size(87, 21)
        Me.txt_latest_updater.TabIndex = 19
        Me.txt_latest_updater.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_update_final
        '
        Me.btn_update_final.Enabled = False
        Me.btn_update_final.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_update_final.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_update_final.Image = CType(resources.GetObject("btn_update_final.Image"), System.Drawing.Image)
        Me.btn_update_final.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_update_final.Location = New System.Drawing.Point(304, 25)
        Me.btn_update_final.Name = "btn_update_final"
        Me.btn_update_final.Padding = New System.Windows.Forms.Padding(10, 0, 13, 0)
        Me.btn_update_final.Size = New System.Drawing.Size(225, 44)
        Me.btn_update_final.TabIndex = 16
        Me.btn_update_final.Text = "Update To Latest Version"
        Me.btn_update_final.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_update_final.UseVisualStyleBackColor = True
        '
        'txt_latest_epos
        '
        Me.txt_latest_epos.BackColor = System.Drawing.Color.White
        Me.txt_latest_epos.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_latest_epos.ForeColor = System.Drawing.Color.Black
        Me.txt_latest_epos.Location = New System.Drawing.Point(173, 22)
        Me.txt_latest_epos.Name = "txt_latest_epos"
        Me.txt_latest_epos.Size = New System.Drawing.Size(87, 21)
        Me.txt_latest_epos.TabIndex = 18
        Me.txt_latest_epos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(45, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(122, 15)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Admin Utility Version:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(46, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(121, 15)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "DalvoRia Version:"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(14, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(546, 54)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = resources.GetString("Label9.Text")
        '
        'group_beta
        '
        Me.group_beta.Controls.Add(Me.txt_beta_rev)
        Me.group_beta.Controls.Add(Me.btn_update_beta)
        Me.group_beta.Controls.Add(Me.txt_main_beta)
        Me.group_beta.Controls.Add(Me.Label3)
        Me.group_beta.Controls.Add(Me.Label8)
        Me.group_beta.Enabled = False
        Me.group_beta.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.group_beta.ForeColor = System.Drawing.Color.White
        Me.group_beta.Location = New System.Drawing.Point(13, 269)
        Me.group_beta.Name = "group_beta"
        Me.group_beta.Size = New System.Drawing.Size(545, 83)
        Me.group_beta.TabIndex = 6
        Me.group_beta.TabStop = False
        Me.group_beta.Text = "Latest Available BETA Version"
        '
        'txt_beta_rev
        '
        Me.txt_beta_rev.BackColor = System.Drawing.Color.White
        Me.txt_beta_rev.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_beta_rev.ForeColor = System.Drawing.Color.Black
        Me.txt_beta_rev.Location = New System.Drawing.Point(173, 51)
        Me.txt_beta_rev.Name = "txt_beta_rev"
        Me.txt_beta_rev.Size = New System.Drawing.Size(87, 21)
        Me.txt_beta_rev.TabIndex = 19
        Me.txt_beta_rev.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_update_beta
        '
        Me.btn_update_beta.Enabled = False
        Me.btn_update_beta.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_update_beta.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_update_beta.Image = CType(resources.GetObject("btn_update_beta.Image"), System.Drawing.Image)
        Me.btn_update_beta.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_update_beta.Location = New System.Drawing.Point(304, 25)
        Me.btn_update_beta.Name = "btn_update_beta"
        Me.btn_update_beta.Padding = New System.Windows.Forms.Padding(10, 0, 20, 0)
        Me.btn_update_beta.Size = New System.Drawing.Size(225, 44)
        Me.btn_update_beta.TabIndex = 6
        Me.btn_update_beta.Text = "Update To Latest BETA"
        Me.btn_update_beta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_update_beta.UseVisualStyleBackColor = True
        '
        'txt_main_beta
        '
        Me.txt_main_beta.BackColor = System.Drawing.Color.White
        Me.txt_main_beta.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_main_beta.ForeColor = System.Drawing.Color.Black
        Me.txt_main_beta.Location = New System.Drawing.Point(173, 21)
        Me.txt_main_beta.Name = "txt_main_beta"
        Me.txt_main_beta.Size = New System.Drawing.Size(87, 21)
        Me.txt_main_beta.TabIndex = 18
        Me.txt_main_beta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(76, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "BETA Revision:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(55, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 15)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Main Build Version:"
        '
        'UpdateWorker
        '
        Me.UpdateWorker.WorkerReportsProgress = True
        Me.UpdateWorker.WorkerSupportsCancellation = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lab_connection)
        Me.GroupBox4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.White
        Me.GroupBox4.Location = New System.Drawing.Point(13, 430)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(106, 47)
        Me.GroupBox4.TabIndex = 15
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Connection"
        '
        'lab_connection
        '
        Me.lab_connection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lab_connection.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_connection.ForeColor = System.Drawing.Color.Red
        Me.lab_connection.Location = New System.Drawing.Point(9, 20)
        Me.lab_connection.Name = "lab_connection"
        Me.lab_connection.Size = New System.Drawing.Size(90, 15)
        Me.lab_connection.TabIndex = 7
        Me.lab_connection.Text = "Disconnected"
        Me.lab_connection.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'timer_connection
        '
        Me.timer_connection.Enabled = True
        Me.timer_connection.Interval = 1000
        '
        'timer_timeout
        '
        Me.timer_timeout.Interval = 180000
        '
        'txt_op
        '
        Me.txt_op.BackColor = System.Drawing.Color.White
        Me.txt_op.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_op.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt_op.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_op.HideSelection = False
        Me.txt_op.Location = New System.Drawing.Point(129, 365)
        Me.txt_op.Name = "txt_op"
        Me.txt_op.ReadOnly = True
        Me.txt_op.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.txt_op.Size = New System.Drawing.Size(427, 112)
        Me.txt_op.TabIndex = 21
        Me.txt_op.Text = ""
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(571, 574)
        Me.ControlBox = False
        Me.Controls.Add(Me.txt_op)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.group_beta)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.group_final)
        Me.Controls.Add(Me.txt_result)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Progress_bar)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "Form1"
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DalvoRia Online Update Service"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.group_final.ResumeLayout(False)
        Me.group_final.PerformLayout()
        Me.group_beta.ResumeLayout(False)
        Me.group_beta.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_close As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Progress_bar As System.Windows.Forms.ProgressBar
    Friend WithEvents txt_result As System.Windows.Forms.Label
    Friend WithEvents group_final As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents group_beta As System.Windows.Forms.GroupBox
    Friend WithEvents btn_update_beta As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents UpdateWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lab_connection As System.Windows.Forms.Label
    Friend WithEvents timer_connection As System.Windows.Forms.Timer
    Friend WithEvents timer_timeout As System.Windows.Forms.Timer
    Friend WithEvents btn_check As System.Windows.Forms.Button
    Friend WithEvents btn_update_final As System.Windows.Forms.Button
    Friend WithEvents txt_current_updater As System.Windows.Forms.Label
    Friend WithEvents txt_current_epos As System.Windows.Forms.Label
    Friend WithEvents txt_latest_updater As System.Windows.Forms.Label
    Friend WithEvents txt_latest_epos As System.Windows.Forms.Label
    Friend WithEvents txt_beta_rev As System.Windows.Forms.Label
    Friend WithEvents txt_main_beta As System.Windows.Forms.Label
    Friend WithEvents txt_op As System.Windows.Forms.RichTextBox

End Class
