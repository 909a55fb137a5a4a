<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class registration_popup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(registration_popup))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btn_website = New System.Windows.Forms.Button
        Me.txt_machine_id = New System.Windows.Forms.TextBox
        Me.btn_generate = New System.Windows.Forms.Button
        Me.lab_intro = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txt_key = New System.Windows.Forms.TextBox
        Me.btn_activate = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(401, 424)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.btn_website)
        Me.GroupBox1.Controls.Add(Me.txt_machine_id)
        Me.GroupBox1.Controls.Add(Me.btn_generate)
        Me.GroupBox1.Controls.Add(Me.lab_intro)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(16, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(526, 199)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Request A 30 Day Trial Key"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(252, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Machine ID Code:"
        '
        'btn_website
        '
        Me.btn_website.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_website.Image = CType(resources.GetObject("btn_website.Image"), System.Drawing.Image)
        Me.btn_website.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_website.Location = New System.Drawing.Point(9, 137)
        Me.btn_website.Name = "btn_website"
        Me.btn_website.Size = New System.Drawing.Size(237, 52)
        Me.btn_website.TabIndex = 4
        Me.btn_website.Text = "Go To Website And Get Trial Key"
        Me.btn_website.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_website.UseVisualStyleBackColor = True
        '
        'txt_machine_id
        '
        Me.txt_machine_id.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_machine_id.Location = New System.Drawing.Point(252, 108)
        Me.txt_machine_id.Name = "txt_machine_id"
        Me.txt_machine_id.ReadOnly = True
        Me.txt_machine_id.Size = New System.Drawing.Size(268, 21)
        Me.txt_machine_id.TabIndex = 3
        '
        'btn_generate
        '
        Me.btn_generate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_generate.Image = CType(resources.GetObject("btn_generate.Image"), System.Drawing.Image)
        Me.btn_generate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_generate.Location = New System.Drawing.Point(9, 79)
        Me.btn_generate.Name = "btn_generate"
        Me.btn_generate.Padding = New System.Windows.Forms.Padding(5, 0, 40, 0)
        Me.btn_generate.Size = New System.Drawing.Size(237, 52)
        Me.btn_generate.TabIndex = 1
        Me.btn_generate.Text = "Generate Machine ID"
        Me.btn_generate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_generate.UseVisualStyleBackColor = True
        '
        'lab_intro
        '
        Me.lab_intro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_intro.Location = New System.Drawing.Point(6, 19)
        Me.lab_intro.Name = "lab_intro"
        Me.lab_intro.Size = New System.Drawing.Size(502, 51)
        Me.lab_intro.TabIndex = 0
        Me.lab_intro.Text = resources.GetString("lab_intro.Text")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txt_key)
        Me.GroupBox2.Controls.Add(Me.btn_activate)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(16, 226)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(526, 192)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "I Have A Key And Want To Activate The Product"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 17)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Activation Key:"
        '
        'txt_key
        '
        Me.txt_key.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_key.Location = New System.Drawing.Point(9, 101)
        Me.txt_key.Name = "txt_key"
        Me.txt_key.Size = New System.Drawing.Size(511, 18)
        Me.txt_key.TabIndex = 3
        '
        'btn_activate
        '
        Me.btn_activate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_activate.Image = CType(resources.GetObject("btn_activate.Image"), System.Drawing.Image)
        Me.btn_activate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_activate.Location = New System.Drawing.Point(9, 134)
        Me.btn_activate.Name = "btn_activate"
        Me.btn_activate.Padding = New System.Windows.Forms.Padding(5, 0, 50, 0)
        Me.btn_activate.Size = New System.Drawing.Size(237, 52)
        Me.btn_activate.TabIndex = 1
        Me.btn_activate.Text = "Activate Now!"
        Me.btn_activate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_activate.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(514, 51)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Once you have a key (trial or full key) you can enter it into the textbox below a" & _
            "nd click on the 'Activate Now!' button.  If you already have a key installed but" & _
            " it has expired it will be shown below."
        '
        'registration_popup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(559, 465)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "registration_popup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DalvoRia is unregistered - An activation key is required..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_website As System.Windows.Forms.Button
    Friend WithEvents txt_machine_id As System.Windows.Forms.TextBox
    Friend WithEvents btn_generate As System.Windows.Forms.Button
    Friend WithEvents lab_intro As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_key As System.Windows.Forms.TextBox
    Friend WithEvents btn_activate As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
