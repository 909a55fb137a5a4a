<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pos_explorer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pos_explorer))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lv_printers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btn_use_selected = New System.Windows.Forms.Button()
        Me.btn_test_selected = New System.Windows.Forms.Button()
        Me.btn_exit = New System.Windows.Forms.Button()
        Me.lv_drawers = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lv_displays = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btn_deselect = New System.Windows.Forms.Button()
        Me.TestWorker = New System.ComponentModel.BackgroundWorker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lab_test = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(734, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "The following is a list of POS devices found on your system.  Use the options avai" & _
            "lable to set the devices you wish DalvoRia to use."
        '
        'lv_printers
        '
        Me.lv_printers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader10})
        Me.lv_printers.FullRowSelect = True
        Me.lv_printers.GridLines = True
        Me.lv_printers.HideSelection = False
        Me.lv_printers.Location = New System.Drawing.Point(12, 52)
        Me.lv_printers.Name = "lv_printers"
        Me.lv_printers.Size = New System.Drawing.Size(580, 138)
        Me.lv_printers.TabIndex = 1
        Me.lv_printers.UseCompatibleStateImageBehavior = False
        Me.lv_printers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Manufacturer"
        Me.ColumnHeader1.Width = 150
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Model"
        Me.ColumnHeader2.Width = 180
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Assigned Port"
        Me.ColumnHeader3.Width = 90
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Used By DalvoRia"
        Me.ColumnHeader10.Width = 130
        '
        'btn_use_selected
        '
        Me.btn_use_selected.Enabled = False
        Me.btn_use_selected.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_use_selected.Image = CType(resources.GetObject("btn_use_selected.Image"), System.Drawing.Image)
        Me.btn_use_selected.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_use_selected.Location = New System.Drawing.Point(606, 76)
        Me.btn_use_selected.Name = "btn_use_selected"
        Me.btn_use_selected.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.btn_use_selected.Size = New System.Drawing.Size(174, 54)
        Me.btn_use_selected.TabIndex = 4
        Me.btn_use_selected.Text = "Use Selected Device"
        Me.btn_use_selected.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_use_selected.UseVisualStyleBackColor = True
        '
        'btn_test_selected
        '
        Me.btn_test_selected.Enabled = False
        Me.btn_test_selected.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_test_selected.Image = CType(resources.GetObject("btn_test_selected.Image"), System.Drawing.Image)
        Me.btn_test_selected.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_test_selected.Location = New System.Drawing.Point(606, 311)
        Me.btn_test_selected.Name = "btn_test_selected"
        Me.btn_test_selected.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.btn_test_selected.Size = New System.Drawing.Size(174, 54)
        Me.btn_test_selected.TabIndex = 5
        Me.btn_test_selected.Text = "Test Selected Device"
        Me.btn_test_selected.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_test_selected.UseVisualStyleBackColor = True
        '
        'btn_exit
        '
        Me.btn_exit.BackColor = System.Drawing.Color.Transparent
        Me.btn_exit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_exit.ForeColor = System.Drawing.Color.Black
        Me.btn_exit.Image = CType(resources.GetObject("btn_exit.Image"), System.Drawing.Image)
        Me.btn_exit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_exit.Location = New System.Drawing.Point(606, 487)
        Me.btn_exit.Name = "btn_exit"
        Me.btn_exit.Padding = New System.Windows.Forms.Padding(5, 0, 18, 0)
        Me.btn_exit.Size = New System.Drawing.Size(174, 54)
        Me.btn_exit.TabIndex = 6
        Me.btn_exit.Text = "Save And Exit"
        Me.btn_exit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_exit.UseVisualStyleBackColor = False
        '
        'lv_drawers
        '
        Me.lv_drawers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader11})
        Me.lv_drawers.FullRowSelect = True
        Me.lv_drawers.GridLines = True
        Me.lv_drawers.HideSelection = False
        Me.lv_drawers.Location = New System.Drawing.Point(12, 227)
        Me.lv_drawers.Name = "lv_drawers"
        Me.lv_drawers.Size = New System.Drawing.Size(580, 138)
        Me.lv_drawers.TabIndex = 7
        Me.lv_drawers.UseCompatibleStateImageBehavior = False
        Me.lv_drawers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Manufacturer"
        Me.ColumnHeader4.Width = 150
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Model"
        Me.ColumnHeader5.Width = 180
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Assigned Port"
        Me.ColumnHeader6.Width = 90
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Used By DalvoRia"
        Me.ColumnHeader11.Width = 130
        '
        'lv_displays
        '
        Me.lv_displays.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader12})
        Me.lv_displays.FullRowSelect = True
        Me.lv_displays.GridLines = True
        Me.lv_displays.HideSelection = False
        Me.lv_displays.Location = New System.Drawing.Point(12, 403)
        Me.lv_displays.Name = "lv_displays"
        Me.lv_displays.Size = New System.Drawing.Size(580, 138)
        Me.lv_displays.TabIndex = 8
        Me.lv_displays.UseCompatibleStateImageBehavior = False
        Me.lv_displays.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Manufacturer"
        Me.ColumnHeader7.Width = 150
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Model"
        Me.ColumnHeader8.Width = 180
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Assigned Port"
        Me.ColumnHeader9.Width = 90
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Used By DalvoRia"
        Me.ColumnHeader12.Width = 130
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(9, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 18)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "OPOS Printers"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(9, 208)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 18)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "OPOS Cash Drawers"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(9, 384)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(188, 18)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "OPOS Customer Displays"
        '
        'btn_deselect
        '
        Me.btn_deselect.Enabled = False
        Me.btn_deselect.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_deselect.Image = CType(resources.GetObject("btn_deselect.Image"), System.Drawing.Image)
        Me.btn_deselect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_deselect.Location = New System.Drawing.Point(606, 136)
        Me.btn_deselect.Name = "btn_deselect"
        Me.btn_deselect.Padding = New System.Windows.Forms.Padding(5, 0, 9, 0)
        Me.btn_deselect.Size = New System.Drawing.Size(174, 54)
        Me.btn_deselect.TabIndex = 12
        Me.btn_deselect.Text = "Deselect Device"
        Me.btn_deselect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_deselect.UseVisualStyleBackColor = True
        '
        'TestWorker
        '
        Me.TestWorker.WorkerReportsProgress = True
        Me.TestWorker.WorkerSupportsCancellation = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(603, 261)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 15)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Test Progress:"
        '
        'lab_test
        '
        Me.lab_test.BackColor = System.Drawing.Color.White
        Me.lab_test.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_test.Location = New System.Drawing.Point(606, 278)
        Me.lab_test.Name = "lab_test"
        Me.lab_test.Size = New System.Drawing.Size(174, 19)
        Me.lab_test.TabIndex = 14
        Me.lab_test.Text = "Standby."
        Me.lab_test.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pos_explorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(784, 554)
        Me.Controls.Add(Me.lab_test)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btn_deselect)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lv_displays)
        Me.Controls.Add(Me.lv_drawers)
        Me.Controls.Add(Me.btn_exit)
        Me.Controls.Add(Me.btn_test_selected)
        Me.Controls.Add(Me.btn_use_selected)
        Me.Controls.Add(Me.lv_printers)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximumSize = New System.Drawing.Size(800, 590)
        Me.MinimumSize = New System.Drawing.Size(800, 590)
        Me.Name = "pos_explorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "OPOS Device Explorer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lv_printers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btn_use_selected As System.Windows.Forms.Button
    Friend WithEvents btn_test_selected As System.Windows.Forms.Button
    Friend WithEvents btn_exit As System.Windows.Forms.Button
    Friend WithEvents lv_drawers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lv_displays As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btn_deselect As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TestWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lab_test As System.Windows.Forms.Label
End Class
