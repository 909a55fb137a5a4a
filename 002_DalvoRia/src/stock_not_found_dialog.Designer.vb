<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class stock_not_found_dialog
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lab_message = New System.Windows.Forms.Label
        Me.btn_add = New System.Windows.Forms.Button
        Me.btn_close = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lab_message
        '
        Me.lab_message.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_message.ForeColor = System.Drawing.Color.Red
        Me.lab_message.Location = New System.Drawing.Point(12, 12)
        Me.lab_message.Name = "lab_message"
        Me.lab_message.Size = New System.Drawing.Size(340, 50)
        Me.lab_message.TabIndex = 0
        Me.lab_message.Text = "Stock item not found!"
        Me.lab_message.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_add
        '
        Me.btn_add.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_add.Location = New System.Drawing.Point(12, 72)
        Me.btn_add.Name = "btn_add"
        Me.btn_add.Size = New System.Drawing.Size(160, 34)
        Me.btn_add.TabIndex = 1
        Me.btn_add.Text = "Add New Stock Item"
        Me.btn_add.Visible = False
        '
        'btn_close
        '
        Me.btn_close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_close.Location = New System.Drawing.Point(192, 72)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(160, 34)
        Me.btn_close.TabIndex = 2
        Me.btn_close.Text = "Close"
        '
        'stock_not_found_dialog
        '
        Me.AcceptButton = Me.btn_close
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_close
        Me.ClientSize = New System.Drawing.Size(364, 118)
        Me.Controls.Add(Me.lab_message)
        Me.Controls.Add(Me.btn_add)
        Me.Controls.Add(Me.btn_close)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "stock_not_found_dialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stock Not Found"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lab_message As System.Windows.Forms.Label
    Friend WithEvents btn_add As System.Windows.Forms.Button
    Friend WithEvents btn_close As System.Windows.Forms.Button
End Class
