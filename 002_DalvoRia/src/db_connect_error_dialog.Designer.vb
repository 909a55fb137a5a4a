<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class db_connect_error_dialog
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
        Me.btn_independent = New System.Windows.Forms.Button
        Me.btn_close = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(410, 70)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "This client terminal cannot connect to the database on its network server. Please check that the server terminal is switched on and connected to the network." & vbCrLf & vbCrLf & "You may run this terminal in independent mode with its own local database, or close DalvoRia and retry later."
        '
        'btn_independent
        '
        Me.btn_independent.Location = New System.Drawing.Point(150, 90)
        Me.btn_independent.Name = "btn_independent"
        Me.btn_independent.Size = New System.Drawing.Size(180, 25)
        Me.btn_independent.TabIndex = 1
        Me.btn_independent.Text = "Run in independent mode"
        '
        'btn_close
        '
        Me.btn_close.Location = New System.Drawing.Point(336, 90)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(86, 25)
        Me.btn_close.TabIndex = 2
        Me.btn_close.Text = "Close"
        '
        'db_connect_error_dialog
        '
        Me.CancelButton = Me.btn_close
        Me.ClientSize = New System.Drawing.Size(434, 127)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_close)
        Me.Controls.Add(Me.btn_independent)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "db_connect_error_dialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Server Connection Error"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_independent As System.Windows.Forms.Button
    Friend WithEvents btn_close As System.Windows.Forms.Button
End Class
