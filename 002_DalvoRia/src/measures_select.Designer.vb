<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class measures_select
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
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.btn_single = New System.Windows.Forms.Button()
        Me.btn_half = New System.Windows.Forms.Button()
        Me.btn_double = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btn_cancel
        '
        Me.btn_cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_cancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_cancel.ForeColor = System.Drawing.Color.White
        Me.btn_cancel.Location = New System.Drawing.Point(12, 12)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(161, 30)
        Me.btn_cancel.TabIndex = 1
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = False
        '
        'btn_single
        '
        Me.btn_single.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_single.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_single.ForeColor = System.Drawing.Color.White
        Me.btn_single.Location = New System.Drawing.Point(12, 48)
        Me.btn_single.Name = "btn_single"
        Me.btn_single.Size = New System.Drawing.Size(161, 30)
        Me.btn_single.TabIndex = 2
        Me.btn_single.Text = "Single"
        Me.btn_single.UseVisualStyleBackColor = False
        '
        'btn_half
        '
        Me.btn_half.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_half.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_half.ForeColor = System.Drawing.Color.White
        Me.btn_half.Location = New System.Drawing.Point(12, 84)
        Me.btn_half.Name = "btn_half"
        Me.btn_half.Size = New System.Drawing.Size(161, 30)
        Me.btn_half.TabIndex = 3
        Me.btn_half.Text = "Half"
        Me.btn_half.UseVisualStyleBackColor = False
        '
        'btn_double
        '
        Me.btn_double.BackColor = System.Drawing.Color.RoyalBlue
        Me.btn_double.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_double.ForeColor = System.Drawing.Color.White
        Me.btn_double.Location = New System.Drawing.Point(12, 120)
        Me.btn_double.Name = "btn_double"
        Me.btn_double.Size = New System.Drawing.Size(161, 30)
        Me.btn_double.TabIndex = 4
        Me.btn_double.Text = "Double"
        Me.btn_double.UseVisualStyleBackColor = False
        '
        'measures_select
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(186, 164)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_double)
        Me.Controls.Add(Me.btn_half)
        Me.Controls.Add(Me.btn_single)
        Me.Controls.Add(Me.btn_cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "measures_select"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Please select measure..."
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
    Friend WithEvents btn_single As System.Windows.Forms.Button
    Friend WithEvents btn_half As System.Windows.Forms.Button
    Friend WithEvents btn_double As System.Windows.Forms.Button
End Class
