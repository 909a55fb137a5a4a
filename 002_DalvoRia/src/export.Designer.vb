<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class export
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
        Me.txt_file = New System.Windows.Forms.TextBox
        Me.btn_browse = New System.Windows.Forms.Button
        Me.btn_export = New System.Windows.Forms.Button
        Me.btn_close = New System.Windows.Forms.Button
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Export the current report to CSV file:"
        '
        'txt_file
        '
        Me.txt_file.Location = New System.Drawing.Point(15, 40)
        Me.txt_file.Name = "txt_file"
        Me.txt_file.Size = New System.Drawing.Size(360, 20)
        Me.txt_file.TabIndex = 0
        '
        'btn_browse
        '
        Me.btn_browse.Location = New System.Drawing.Point(385, 38)
        Me.btn_browse.Name = "btn_browse"
        Me.btn_browse.Size = New System.Drawing.Size(75, 24)
        Me.btn_browse.TabIndex = 1
        Me.btn_browse.Text = "Browse..."
        '
        'btn_export
        '
        Me.btn_export.Location = New System.Drawing.Point(304, 75)
        Me.btn_export.Name = "btn_export"
        Me.btn_export.Size = New System.Drawing.Size(75, 28)
        Me.btn_export.TabIndex = 2
        Me.btn_export.Text = "Export"
        '
        'btn_close
        '
        Me.btn_close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_close.Location = New System.Drawing.Point(385, 75)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(75, 28)
        Me.btn_close.TabIndex = 3
        Me.btn_close.Text = "Close"
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.DefaultExt = "csv"
        Me.SaveFileDialog.Filter = "CSV files (*.csv)|*.csv"
        '
        'export
        '
        Me.AcceptButton = Me.btn_export
        Me.CancelButton = Me.btn_close
        Me.ClientSize = New System.Drawing.Size(474, 115)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_file)
        Me.Controls.Add(Me.btn_browse)
        Me.Controls.Add(Me.btn_export)
        Me.Controls.Add(Me.btn_close)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "export"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_file As System.Windows.Forms.TextBox
    Friend WithEvents btn_browse As System.Windows.Forms.Button
    Friend WithEvents btn_export As System.Windows.Forms.Button
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
End Class
