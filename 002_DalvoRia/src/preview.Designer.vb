<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class preview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(preview))
        Me.print_preview = New System.Windows.Forms.PrintPreviewControl()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.page_zoom = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_print = New System.Windows.Forms.Button()
        CType(Me.page_zoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'print_preview
        '
        Me.print_preview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.print_preview.AutoZoom = False
        Me.print_preview.Location = New System.Drawing.Point(0, 0)
        Me.print_preview.Name = "print_preview"
        Me.print_preview.Size = New System.Drawing.Size(867, 732)
        Me.print_preview.TabIndex = 0
        Me.print_preview.UseAntiAlias = True
        Me.print_preview.Zoom = 0.6R
        '
        'btn_close
        '
        Me.btn_close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_close.BackColor = System.Drawing.Color.MidnightBlue
        Me.btn_close.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_close.ForeColor = System.Drawing.Color.White
        Me.btn_close.Location = New System.Drawing.Point(876, 685)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(120, 40)
        Me.btn_close.TabIndex = 13
        Me.btn_close.Text = "Close Preview"
        Me.btn_close.UseVisualStyleBackColor = False
        '
        'page_zoom
        '
        Me.page_zoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.page_zoom.BackColor = System.Drawing.Color.White
        Me.page_zoom.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.page_zoom.ForeColor = System.Drawing.Color.RoyalBlue
        Me.page_zoom.Location = New System.Drawing.Point(876, 534)
        Me.page_zoom.Minimum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.page_zoom.Name = "page_zoom"
        Me.page_zoom.Size = New System.Drawing.Size(120, 32)
        Me.page_zoom.TabIndex = 14
        Me.page_zoom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.page_zoom.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.page_zoom.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(873, 515)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Zoom %"
        '
        'btn_print
        '
        Me.btn_print.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_print.BackColor = System.Drawing.Color.Green
        Me.btn_print.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_print.ForeColor = System.Drawing.Color.White
        Me.btn_print.Image = CType(resources.GetObject("btn_print.Image"), System.Drawing.Image)
        Me.btn_print.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_print.Location = New System.Drawing.Point(876, 630)
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.btn_print.Size = New System.Drawing.Size(120, 40)
        Me.btn_print.TabIndex = 16
        Me.btn_print.Text = "  Print"
        Me.btn_print.UseVisualStyleBackColor = False
        '
        'preview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(1008, 732)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_print)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.page_zoom)
        Me.Controls.Add(Me.btn_close)
        Me.Controls.Add(Me.print_preview)
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "preview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print Preview"
        CType(Me.page_zoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents print_preview As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents page_zoom As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_print As System.Windows.Forms.Button
End Class
