<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class po_select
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(po_select))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lv_po = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_select = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_exit = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStrip6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(294, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please select a previously saved purchase order from the list."
        '
        'lv_po
        '
        Me.lv_po.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lv_po.FullRowSelect = True
        Me.lv_po.GridLines = True
        Me.lv_po.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lv_po.Location = New System.Drawing.Point(15, 41)
        Me.lv_po.Name = "lv_po"
        Me.lv_po.Size = New System.Drawing.Size(532, 161)
        Me.lv_po.TabIndex = 1
        Me.lv_po.UseCompatibleStateImageBehavior = False
        Me.lv_po.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "PO Number"
        Me.ColumnHeader1.Width = 70
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Creation Date / Time"
        Me.ColumnHeader2.Width = 130
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Supplier"
        Me.ColumnHeader3.Width = 200
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Order State"
        Me.ColumnHeader4.Width = 100
        '
        'ToolStrip6
        '
        Me.ToolStrip6.AutoSize = False
        Me.ToolStrip6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip6.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip6.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator27, Me.btn_select, Me.ToolStripSeparator32, Me.btn_exit, Me.ToolStripSeparator1})
        Me.ToolStrip6.Location = New System.Drawing.Point(0, 220)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.Size = New System.Drawing.Size(562, 40)
        Me.ToolStrip6.TabIndex = 22
        Me.ToolStrip6.Text = "ToolStrip6"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator27.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(6, 40)
        '
        'btn_select
        '
        Me.btn_select.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_select.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_select.Image = CType(resources.GetObject("btn_select.Image"), System.Drawing.Image)
        Me.btn_select.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_select.Name = "btn_select"
        Me.btn_select.Size = New System.Drawing.Size(133, 37)
        Me.btn_select.Text = "Select And Exit"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator32.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(6, 40)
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 40)
        '
        'po_select
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(562, 260)
        Me.Controls.Add(Me.ToolStrip6)
        Me.Controls.Add(Me.lv_po)
        Me.Controls.Add(Me.Label1)
        Me.MaximumSize = New System.Drawing.Size(578, 296)
        Me.MinimumSize = New System.Drawing.Size(578, 296)
        Me.Name = "po_select"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Existing Purchase Order"
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lv_po As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStrip6 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_select As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_exit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator

End Class
