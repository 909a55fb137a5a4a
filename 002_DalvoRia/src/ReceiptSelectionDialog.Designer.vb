<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReceiptSelectionDialog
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.btn_slip = New System.Windows.Forms.Button
        Me.btn_a4 = New System.Windows.Forms.Button
        Me.btn_email = New System.Windows.Forms.Button
        Me.txt_email = New System.Windows.Forms.TextBox
        Me.btn_none = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(360, 24)
        Me.Label1.Text = "Please choose the customer's receipt:"
        '
        'btn_slip
        '
        Me.btn_slip.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_slip.Location = New System.Drawing.Point(12, 40)
        Me.btn_slip.Name = "btn_slip"
        Me.btn_slip.Size = New System.Drawing.Size(175, 50)
        Me.btn_slip.TabIndex = 0
        Me.btn_slip.Text = "Slip Receipt"
        '
        'btn_a4
        '
        Me.btn_a4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_a4.Location = New System.Drawing.Point(197, 40)
        Me.btn_a4.Name = "btn_a4"
        Me.btn_a4.Size = New System.Drawing.Size(175, 50)
        Me.btn_a4.TabIndex = 1
        Me.btn_a4.Text = "A4 Receipt"
        '
        'btn_email
        '
        Me.btn_email.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_email.Location = New System.Drawing.Point(12, 100)
        Me.btn_email.Name = "btn_email"
        Me.btn_email.Size = New System.Drawing.Size(175, 50)
        Me.btn_email.TabIndex = 2
        Me.btn_email.Text = "Email Receipt"
        '
        'txt_email
        '
        Me.txt_email.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.txt_email.Location = New System.Drawing.Point(197, 112)
        Me.txt_email.Name = "txt_email"
        Me.txt_email.Size = New System.Drawing.Size(175, 26)
        Me.txt_email.TabIndex = 3
        '
        'btn_none
        '
        Me.btn_none.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_none.Location = New System.Drawing.Point(12, 160)
        Me.btn_none.Name = "btn_none"
        Me.btn_none.Size = New System.Drawing.Size(360, 50)
        Me.btn_none.TabIndex = 4
        Me.btn_none.Text = "No Receipt"
        '
        'ReceiptSelectionDialog
        '
        Me.ClientSize = New System.Drawing.Size(384, 222)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btn_slip)
        Me.Controls.Add(Me.btn_a4)
        Me.Controls.Add(Me.btn_email)
        Me.Controls.Add(Me.txt_email)
        Me.Controls.Add(Me.btn_none)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "ReceiptSelectionDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Receipt"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_slip As System.Windows.Forms.Button
    Friend WithEvents btn_a4 As System.Windows.Forms.Button
    Friend WithEvents btn_email As System.Windows.Forms.Button
    Friend WithEvents txt_email As System.Windows.Forms.TextBox
    Friend WithEvents btn_none As System.Windows.Forms.Button
End Class
