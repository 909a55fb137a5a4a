<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuthDialog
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
        Me.lab_header = New System.Windows.Forms.Label
        Me.lab_instruction = New System.Windows.Forms.Label
        Me.lab_textbox = New System.Windows.Forms.Label
        Me.txt_input = New System.Windows.Forms.TextBox
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lab_header
        '
        Me.lab_header.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_header.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lab_header.Location = New System.Drawing.Point(12, 9)
        Me.lab_header.Name = "lab_header"
        Me.lab_header.Size = New System.Drawing.Size(360, 24)
        Me.lab_header.TabIndex = 0
        Me.lab_header.Text = "Authorisation Required"
        '
        'lab_instruction
        '
        Me.lab_instruction.Location = New System.Drawing.Point(12, 38)
        Me.lab_instruction.Name = "lab_instruction"
        Me.lab_instruction.Size = New System.Drawing.Size(360, 44)
        Me.lab_instruction.TabIndex = 1
        '
        'lab_textbox
        '
        Me.lab_textbox.Location = New System.Drawing.Point(12, 92)
        Me.lab_textbox.Name = "lab_textbox"
        Me.lab_textbox.Size = New System.Drawing.Size(120, 20)
        Me.lab_textbox.TabIndex = 2
        Me.lab_textbox.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_input
        '
        Me.txt_input.Location = New System.Drawing.Point(138, 92)
        Me.txt_input.Name = "txt_input"
        Me.txt_input.Size = New System.Drawing.Size(234, 20)
        Me.txt_input.TabIndex = 3
        Me.txt_input.UseSystemPasswordChar = True
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(216, 126)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 26)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(297, 126)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 26)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Cancel"
        '
        'AuthDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(384, 164)
        Me.Controls.Add(Me.lab_header)
        Me.Controls.Add(Me.lab_instruction)
        Me.Controls.Add(Me.lab_textbox)
        Me.Controls.Add(Me.txt_input)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AuthDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Authorisation"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lab_header As System.Windows.Forms.Label
    Friend WithEvents lab_instruction As System.Windows.Forms.Label
    Friend WithEvents lab_textbox As System.Windows.Forms.Label
    Friend WithEvents txt_input As System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
