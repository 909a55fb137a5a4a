<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class html_preview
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(html_preview))
        Me.wb = New System.Windows.Forms.WebBrowser()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.btn_email = New System.Windows.Forms.Button()
        Me.lab_address = New System.Windows.Forms.Label()
        Me.btn_print = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'wb
        '
        Me.wb.Location = New System.Drawing.Point(12, 12)
        Me.wb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wb.Name = "wb"
        Me.wb.Size = New System.Drawing.Size(984, 665)
        Me.wb.TabIndex = 0
        '
        'btn_close
        '
        Me.btn_close.Image = CType(resources.GetObject("btn_close.Image"), System.Drawing.Image)
        Me.btn_close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_close.Location = New System.Drawing.Point(646, 684)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Padding = New System.Windows.Forms.Padding(5, 0, 15, 0)
        Me.btn_close.Size = New System.Drawing.Size(108, 42)
        Me.btn_close.TabIndex = 1
        Me.btn_close.Text = "Close"
        Me.btn_close.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'btn_email
        '
        Me.btn_email.Image = CType(resources.GetObject("btn_email.Image"), System.Drawing.Image)
        Me.btn_email.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_email.Location = New System.Drawing.Point(894, 684)
        Me.btn_email.Name = "btn_email"
        Me.btn_email.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.btn_email.Size = New System.Drawing.Size(108, 42)
        Me.btn_email.TabIndex = 2
        Me.btn_email.Text = "Send Email"
        Me.btn_email.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_email.UseVisualStyleBackColor = True
        '
        'lab_address
        '
        Me.lab_address.AutoSize = True
        Me.lab_address.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_address.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lab_address.Location = New System.Drawing.Point(9, 699)
        Me.lab_address.Name = "lab_address"
        Me.lab_address.Size = New System.Drawing.Size(55, 16)
        Me.lab_address.TabIndex = 3
        Me.lab_address.Text = "Label1"
        '
        'btn_print
        '
        Me.btn_print.Image = CType(resources.GetObject("btn_print.Image"), System.Drawing.Image)
        Me.btn_print.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_print.Location = New System.Drawing.Point(770, 684)
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Padding = New System.Windows.Forms.Padding(5, 0, 18, 0)
        Me.btn_print.Size = New System.Drawing.Size(108, 42)
        Me.btn_print.TabIndex = 4
        Me.btn_print.Text = "Print"
        Me.btn_print.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_print.UseVisualStyleBackColor = True
        '
        'html_preview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 732)
        Me.Controls.Add(Me.btn_print)
        Me.Controls.Add(Me.lab_address)
        Me.Controls.Add(Me.btn_email)
        Me.Controls.Add(Me.btn_close)
        Me.Controls.Add(Me.wb)
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.MinimumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "html_preview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "HTML Email Preview"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents wb As System.Windows.Forms.WebBrowser
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents btn_email As System.Windows.Forms.Button
    Friend WithEvents lab_address As System.Windows.Forms.Label
    Friend WithEvents btn_print As System.Windows.Forms.Button
End Class
