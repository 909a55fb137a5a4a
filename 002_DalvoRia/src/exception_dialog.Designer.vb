<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class exception_dialog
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txt_error = New System.Windows.Forms.TextBox
        Me.btn_ok = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(410, 40)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "An unexpected error has occurred. The details have been written to the system log. If the problem continues please report it to our support team."
        '
        'txt_error
        '
        Me.txt_error.Location = New System.Drawing.Point(12, 52)
        Me.txt_error.Multiline = True
        Me.txt_error.Name = "txt_error"
        Me.txt_error.ReadOnly = True
        Me.txt_error.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_error.Size = New System.Drawing.Size(410, 100)
        Me.txt_error.TabIndex = 1
        '
        'btn_ok
        '
        Me.btn_ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_ok.Location = New System.Drawing.Point(347, 162)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(75, 25)
        Me.btn_ok.TabIndex = 2
        Me.btn_ok.Text = "OK"
        '
        'exception_dialog
        '
        Me.AcceptButton = Me.btn_ok
        Me.ClientSize = New System.Drawing.Size(434, 197)
        Me.Controls.Add(Me.btn_ok)
        Me.Controls.Add(Me.txt_error)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "exception_dialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Error Report"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_error As System.Windows.Forms.TextBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
End Class
