<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btn_settings_restore = New System.Windows.Forms.Button
        Me.btn_settings_browse = New System.Windows.Forms.Button
        Me.txt_settings_path = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btn_system_restore = New System.Windows.Forms.Button
        Me.btn_system_browse = New System.Windows.Forms.Button
        Me.txt_system_path = New System.Windows.Forms.TextBox
        Me.open_fd = New System.Windows.Forms.OpenFileDialog
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_close = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.btn_backup = New System.Windows.Forms.Button
        Me.btn_backup_browse = New System.Windows.Forms.Button
        Me.txt_backup_path = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.fb_backup = New System.Windows.Forms.FolderBrowserDialog
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.btn_import_stock = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.btn_create_file = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.p_bar = New System.Windows.Forms.ProgressBar
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.lab_applying = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.cb_department = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.cb_supplier = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.cb_price_adjust = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cb_new_rate = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cb_old_rate = New System.Windows.Forms.ComboBox
        Me.btn_update_rate = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.ImportWorker = New System.ComponentModel.BackgroundWorker
        Me.ExportWorker = New System.ComponentModel.BackgroundWorker
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.lab_csv_status = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.lab_tax_status = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.p_bar_tax = New System.Windows.Forms.ProgressBar
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.btn_epos_force = New System.Windows.Forms.Button
        Me.btn_settings_force = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.btn_save_account = New System.Windows.Forms.Button
        Me.Label19 = New System.Windows.Forms.Label
        Me.lv_accounts = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.txt_new_account = New System.Windows.Forms.TextBox
        Me.lab_status_accounts = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.pb_accounts = New System.Windows.Forms.ProgressBar
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btn_settings_restore)
        Me.GroupBox1.Controls.Add(Me.btn_settings_browse)
        Me.GroupBox1.Controls.Add(Me.txt_settings_path)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(63, 98)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(610, 66)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Location Of Settings DB File (settings.mdb)"
        '
        'btn_settings_restore
        '
        Me.btn_settings_restore.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_settings_restore.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_settings_restore.Image = CType(resources.GetObject("btn_settings_restore.Image"), System.Drawing.Image)
        Me.btn_settings_restore.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_settings_restore.Location = New System.Drawing.Point(477, 18)
        Me.btn_settings_restore.Name = "btn_settings_restore"
        Me.btn_settings_restore.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btn_settings_restore.Size = New System.Drawing.Size(108, 38)
        Me.btn_settings_restore.TabIndex = 2
        Me.btn_settings_restore.Text = "Restore"
        Me.btn_settings_restore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_settings_restore.UseVisualStyleBackColor = True
        '
        'btn_settings_browse
        '
        Me.btn_settings_browse.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_settings_browse.Location = New System.Drawing.Point(427, 26)
        Me.btn_settings_browse.Name = "btn_settings_browse"
        Me.btn_settings_browse.Size = New System.Drawing.Size(31, 23)
        Me.btn_settings_browse.TabIndex = 1
        Me.btn_settings_browse.Text = "..."
        Me.btn_settings_browse.UseVisualStyleBackColor = True
        '
        'txt_settings_path
        '
        Me.txt_settings_path.Location = New System.Drawing.Point(29, 27)
        Me.txt_settings_path.Name = "txt_settings_path"
        Me.txt_settings_path.Size = New System.Drawing.Size(392, 21)
        Me.txt_settings_path.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btn_system_restore)
        Me.GroupBox2.Controls.Add(Me.btn_system_browse)
        Me.GroupBox2.Controls.Add(Me.txt_system_path)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(63, 186)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(610, 66)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Location Of System DB File (epos-db.mdb)"
        '
        'btn_system_restore
        '
        Me.btn_system_restore.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_system_restore.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_system_restore.Image = CType(resources.GetObject("btn_system_restore.Image"), System.Drawing.Image)
        Me.btn_system_restore.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_system_restore.Location = New System.Drawing.Point(477, 18)
        Me.btn_system_restore.Name = "btn_system_restore"
        Me.btn_system_restore.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btn_system_restore.Size = New System.Drawing.Size(108, 38)
        Me.btn_system_restore.TabIndex = 3
        Me.btn_system_restore.Text = "Restore"
        Me.btn_system_restore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_system_restore.UseVisualStyleBackColor = True
        '
        'btn_system_browse
        '
        Me.btn_system_browse.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_system_browse.Location = New System.Drawing.Point(427, 26)
        Me.btn_system_browse.Name = "btn_system_browse"
        Me.btn_system_browse.Size = New System.Drawing.Size(31, 23)
        Me.btn_system_browse.TabIndex = 2
        Me.btn_system_browse.Text = "..."
        Me.btn_system_browse.UseVisualStyleBackColor = True
        '
        'txt_system_path
        '
        Me.txt_system_path.Location = New System.Drawing.Point(29, 27)
        Me.txt_system_path.Name = "txt_system_path"
        Me.txt_system_path.Size = New System.Drawing.Size(392, 21)
        Me.txt_system_path.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.btn_close, Me.ToolStripSeparator2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 519)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(794, 55)
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 55)
        '
        'btn_close
        '
        Me.btn_close.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_close.Image = CType(resources.GetObject("btn_close.Image"), System.Drawing.Image)
        Me.btn_close.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_close.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(77, 52)
        Me.btn_close.Text = "Exit"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 55)
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.btn_backup)
        Me.GroupBox3.Controls.Add(Me.btn_backup_browse)
        Me.GroupBox3.Controls.Add(Me.txt_backup_path)
        Me.GroupBox3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.White
        Me.GroupBox3.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(736, 153)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Backup"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(18, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(700, 55)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(89, 87)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 15)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Backup Path:"
        '
        'btn_backup
        '
        Me.btn_backup.BackColor = System.Drawing.Color.Transparent
        Me.btn_backup.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_backup.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_backup.Image = CType(resources.GetObject("btn_backup.Image"), System.Drawing.Image)
        Me.btn_backup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_backup.Location = New System.Drawing.Point(540, 95)
        Me.btn_backup.Name = "btn_backup"
        Me.btn_backup.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btn_backup.Size = New System.Drawing.Size(108, 38)
        Me.btn_backup.TabIndex = 5
        Me.btn_backup.Text = "Backup"
        Me.btn_backup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_backup.UseVisualStyleBackColor = False
        '
        'btn_backup_browse
        '
        Me.btn_backup_browse.BackColor = System.Drawing.Color.Transparent
        Me.btn_backup_browse.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_backup_browse.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_backup_browse.Location = New System.Drawing.Point(490, 103)
        Me.btn_backup_browse.Name = "btn_backup_browse"
        Me.btn_backup_browse.Size = New System.Drawing.Size(31, 23)
        Me.btn_backup_browse.TabIndex = 4
        Me.btn_backup_browse.Text = "..."
        Me.btn_backup_browse.UseVisualStyleBackColor = False
        '
        'txt_backup_path
        '
        Me.txt_backup_path.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_backup_path.Location = New System.Drawing.Point(92, 105)
        Me.txt_backup_path.Name = "txt_backup_path"
        Me.txt_backup_path.Size = New System.Drawing.Size(392, 21)
        Me.txt_backup_path.TabIndex = 3
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.GroupBox2)
        Me.GroupBox4.Controls.Add(Me.GroupBox1)
        Me.GroupBox4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.White
        Me.GroupBox4.Location = New System.Drawing.Point(13, 172)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(736, 271)
        Me.GroupBox4.TabIndex = 11
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Restore"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(18, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(700, 68)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = resources.GetString("Label11.Text")
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btn_import_stock)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.btn_create_file)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.ForeColor = System.Drawing.Color.White
        Me.GroupBox6.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(736, 263)
        Me.GroupBox6.TabIndex = 12
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Stock Record Data Import"
        '
        'btn_import_stock
        '
        Me.btn_import_stock.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_import_stock.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_import_stock.Image = CType(resources.GetObject("btn_import_stock.Image"), System.Drawing.Image)
        Me.btn_import_stock.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_import_stock.Location = New System.Drawing.Point(239, 200)
        Me.btn_import_stock.Name = "btn_import_stock"
        Me.btn_import_stock.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btn_import_stock.Size = New System.Drawing.Size(298, 42)
        Me.btn_import_stock.TabIndex = 7
        Me.btn_import_stock.Text = "Import Stock From 'stock_db_import.csv'"
        Me.btn_import_stock.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_import_stock.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(24, 141)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(673, 44)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'btn_create_file
        '
        Me.btn_create_file.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_create_file.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_create_file.Image = CType(resources.GetObject("btn_create_file.Image"), System.Drawing.Image)
        Me.btn_create_file.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_create_file.Location = New System.Drawing.Point(262, 81)
        Me.btn_create_file.Name = "btn_create_file"
        Me.btn_create_file.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btn_create_file.Size = New System.Drawing.Size(253, 42)
        Me.btn_create_file.TabIndex = 3
        Me.btn_create_file.Text = "Create File 'stock_db_import.csv'"
        Me.btn_create_file.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_create_file.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(24, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(688, 51)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'p_bar
        '
        Me.p_bar.Location = New System.Drawing.Point(13, 422)
        Me.p_bar.Name = "p_bar"
        Me.p_bar.Size = New System.Drawing.Size(736, 23)
        Me.p_bar.TabIndex = 13
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.lab_applying)
        Me.GroupBox9.Controls.Add(Me.Label18)
        Me.GroupBox9.Controls.Add(Me.Label17)
        Me.GroupBox9.Controls.Add(Me.cb_department)
        Me.GroupBox9.Controls.Add(Me.Label16)
        Me.GroupBox9.Controls.Add(Me.cb_supplier)
        Me.GroupBox9.Controls.Add(Me.Label15)
        Me.GroupBox9.Controls.Add(Me.Label14)
        Me.GroupBox9.Controls.Add(Me.Label13)
        Me.GroupBox9.Controls.Add(Me.cb_price_adjust)
        Me.GroupBox9.Controls.Add(Me.Label5)
        Me.GroupBox9.Controls.Add(Me.cb_new_rate)
        Me.GroupBox9.Controls.Add(Me.Label8)
        Me.GroupBox9.Controls.Add(Me.Label9)
        Me.GroupBox9.Controls.Add(Me.cb_old_rate)
        Me.GroupBox9.Controls.Add(Me.btn_update_rate)
        Me.GroupBox9.Controls.Add(Me.Label10)
        Me.GroupBox9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.ForeColor = System.Drawing.Color.White
        Me.GroupBox9.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(736, 378)
        Me.GroupBox9.TabIndex = 16
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Update Stock Tax Rates"
        '
        'lab_applying
        '
        Me.lab_applying.BackColor = System.Drawing.Color.White
        Me.lab_applying.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_applying.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lab_applying.Location = New System.Drawing.Point(623, 80)
        Me.lab_applying.Name = "lab_applying"
        Me.lab_applying.Size = New System.Drawing.Size(80, 23)
        Me.lab_applying.TabIndex = 16
        Me.lab_applying.Text = "0"
        Me.lab_applying.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(440, 84)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(177, 15)
        Me.Label18.TabIndex = 15
        Me.Label18.Text = "Stock items marked for update:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(29, 340)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(75, 15)
        Me.Label17.TabIndex = 14
        Me.Label17.Text = "Department:"
        '
        'cb_department
        '
        Me.cb_department.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_department.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_department.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cb_department.FormattingEnabled = True
        Me.cb_department.Items.AddRange(New Object() {"No price adjustments", "Adjust exactly to reflect tax rate change", "Round up to the nearest 0.05", "Round down to the nearest 0.05", "Round up to the nearest 0.10", "Round down to the nearest 0.10"})
        Me.cb_department.Location = New System.Drawing.Point(110, 337)
        Me.cb_department.Name = "cb_department"
        Me.cb_department.Size = New System.Drawing.Size(248, 23)
        Me.cb_department.TabIndex = 13
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(48, 298)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 15)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "Supplier:"
        '
        'cb_supplier
        '
        Me.cb_supplier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_supplier.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_supplier.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cb_supplier.FormattingEnabled = True
        Me.cb_supplier.Items.AddRange(New Object() {"No price adjustments", "Adjust exactly to reflect tax rate change", "Round up to the nearest 0.05", "Round down to the nearest 0.05", "Round up to the nearest 0.10", "Round down to the nearest 0.10"})
        Me.cb_supplier.Location = New System.Drawing.Point(110, 295)
        Me.cb_supplier.Name = "cb_supplier"
        Me.cb_supplier.Size = New System.Drawing.Size(248, 23)
        Me.cb_supplier.TabIndex = 11
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(22, 243)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(681, 38)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = resources.GetString("Label15.Text")
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(22, 127)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(681, 51)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = resources.GetString("Label14.Text")
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(169, 200)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(137, 15)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Retail price adjustment:"
        '
        'cb_price_adjust
        '
        Me.cb_price_adjust.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_price_adjust.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_price_adjust.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cb_price_adjust.FormattingEnabled = True
        Me.cb_price_adjust.Items.AddRange(New Object() {"No price adjustments", "Adjust exactly to reflect tax rate change", "Round up to the nearest 0.05", "Round down to the nearest 0.05", "Round up to the nearest 0.10", "Round down to the nearest 0.10"})
        Me.cb_price_adjust.Location = New System.Drawing.Point(312, 197)
        Me.cb_price_adjust.Name = "cb_price_adjust"
        Me.cb_price_adjust.Size = New System.Drawing.Size(248, 23)
        Me.cb_price_adjust.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(317, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 15)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "%."
        '
        'cb_new_rate
        '
        Me.cb_new_rate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_new_rate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_new_rate.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cb_new_rate.FormattingEnabled = True
        Me.cb_new_rate.Items.AddRange(New Object() {"0", "5", "15", "15.5", "16", "16.5", "17", "17.5", "18", "18.5", "19", "19.5", "20", "20.5", "21", "21.5", "22", "22.5", "23"})
        Me.cb_new_rate.Location = New System.Drawing.Point(263, 81)
        Me.cb_new_rate.Name = "cb_new_rate"
        Me.cb_new_rate.Size = New System.Drawing.Size(48, 23)
        Me.cb_new_rate.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(160, 84)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(97, 15)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "% to new rate of:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(22, 84)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 15)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Change rate:"
        '
        'cb_old_rate
        '
        Me.cb_old_rate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_old_rate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_old_rate.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cb_old_rate.FormattingEnabled = True
        Me.cb_old_rate.Location = New System.Drawing.Point(106, 81)
        Me.cb_old_rate.Name = "cb_old_rate"
        Me.cb_old_rate.Size = New System.Drawing.Size(48, 23)
        Me.cb_old_rate.TabIndex = 2
        '
        'btn_update_rate
        '
        Me.btn_update_rate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_update_rate.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_update_rate.Image = CType(resources.GetObject("btn_update_rate.Image"), System.Drawing.Image)
        Me.btn_update_rate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_update_rate.Location = New System.Drawing.Point(482, 322)
        Me.btn_update_rate.Name = "btn_update_rate"
        Me.btn_update_rate.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btn_update_rate.Size = New System.Drawing.Size(221, 38)
        Me.btn_update_rate.TabIndex = 1
        Me.btn_update_rate.Text = "Update Selected Tax Rate."
        Me.btn_update_rate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_update_rate.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(25, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(688, 30)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = resources.GetString("Label10.Text")
        '
        'ImportWorker
        '
        Me.ImportWorker.WorkerReportsProgress = True
        Me.ImportWorker.WorkerSupportsCancellation = True
        '
        'ExportWorker
        '
        Me.ExportWorker.WorkerReportsProgress = True
        Me.ExportWorker.WorkerSupportsCancellation = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(10, 7)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(770, 494)
        Me.TabControl1.TabIndex = 17
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.SteelBlue
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 32)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(10)
        Me.TabPage1.Size = New System.Drawing.Size(762, 458)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Backup / Restore Database"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.SteelBlue
        Me.TabPage2.Controls.Add(Me.lab_csv_status)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.p_bar)
        Me.TabPage2.Location = New System.Drawing.Point(4, 32)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(10)
        Me.TabPage2.Size = New System.Drawing.Size(762, 458)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "CSV Data Import"
        '
        'lab_csv_status
        '
        Me.lab_csv_status.AutoSize = True
        Me.lab_csv_status.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_csv_status.ForeColor = System.Drawing.Color.White
        Me.lab_csv_status.Location = New System.Drawing.Point(161, 404)
        Me.lab_csv_status.Name = "lab_csv_status"
        Me.lab_csv_status.Size = New System.Drawing.Size(51, 15)
        Me.lab_csv_status.TabIndex = 20
        Me.lab_csv_status.Text = "Ready..."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(13, 404)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(142, 15)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "Import / Export Progress:"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.SteelBlue
        Me.TabPage3.Controls.Add(Me.lab_tax_status)
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Controls.Add(Me.p_bar_tax)
        Me.TabPage3.Controls.Add(Me.GroupBox9)
        Me.TabPage3.Location = New System.Drawing.Point(4, 32)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(10)
        Me.TabPage3.Size = New System.Drawing.Size(762, 458)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Tax Rate Update"
        '
        'lab_tax_status
        '
        Me.lab_tax_status.AutoSize = True
        Me.lab_tax_status.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_tax_status.ForeColor = System.Drawing.Color.White
        Me.lab_tax_status.Location = New System.Drawing.Point(116, 404)
        Me.lab_tax_status.Name = "lab_tax_status"
        Me.lab_tax_status.Size = New System.Drawing.Size(51, 15)
        Me.lab_tax_status.TabIndex = 19
        Me.lab_tax_status.Text = "Ready..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(13, 404)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 15)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Update Progress:"
        '
        'p_bar_tax
        '
        Me.p_bar_tax.Location = New System.Drawing.Point(13, 422)
        Me.p_bar_tax.Name = "p_bar_tax"
        Me.p_bar_tax.Size = New System.Drawing.Size(736, 23)
        Me.p_bar_tax.TabIndex = 17
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.SteelBlue
        Me.TabPage4.Controls.Add(Me.GroupBox7)
        Me.TabPage4.Location = New System.Drawing.Point(4, 32)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(10)
        Me.TabPage4.Size = New System.Drawing.Size(762, 458)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Database Update"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btn_epos_force)
        Me.GroupBox7.Controls.Add(Me.btn_settings_force)
        Me.GroupBox7.Controls.Add(Me.Label4)
        Me.GroupBox7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.ForeColor = System.Drawing.Color.White
        Me.GroupBox7.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(736, 128)
        Me.GroupBox7.TabIndex = 15
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Database Update"
        '
        'btn_epos_force
        '
        Me.btn_epos_force.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_epos_force.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_epos_force.Image = CType(resources.GetObject("btn_epos_force.Image"), System.Drawing.Image)
        Me.btn_epos_force.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_epos_force.Location = New System.Drawing.Point(385, 72)
        Me.btn_epos_force.Name = "btn_epos_force"
        Me.btn_epos_force.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btn_epos_force.Size = New System.Drawing.Size(221, 38)
        Me.btn_epos_force.TabIndex = 2
        Me.btn_epos_force.Text = "Force EPOS DB Update"
        Me.btn_epos_force.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_epos_force.UseVisualStyleBackColor = True
        '
        'btn_settings_force
        '
        Me.btn_settings_force.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_settings_force.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_settings_force.Image = CType(resources.GetObject("btn_settings_force.Image"), System.Drawing.Image)
        Me.btn_settings_force.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_settings_force.Location = New System.Drawing.Point(131, 72)
        Me.btn_settings_force.Name = "btn_settings_force"
        Me.btn_settings_force.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btn_settings_force.Size = New System.Drawing.Size(221, 38)
        Me.btn_settings_force.TabIndex = 1
        Me.btn_settings_force.Text = "Force Settings DB Update"
        Me.btn_settings_force.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_settings_force.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(18, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(688, 38)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = resources.GetString("Label4.Text")
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.SteelBlue
        Me.TabPage5.Controls.Add(Me.lab_status_accounts)
        Me.TabPage5.Controls.Add(Me.Label23)
        Me.TabPage5.Controls.Add(Me.pb_accounts)
        Me.TabPage5.Controls.Add(Me.GroupBox5)
        Me.TabPage5.Location = New System.Drawing.Point(4, 32)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(10)
        Me.TabPage5.Size = New System.Drawing.Size(762, 458)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Customer Accounts"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txt_new_account)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.btn_save_account)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.lv_accounts)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.Color.White
        Me.GroupBox5.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(736, 296)
        Me.GroupBox5.TabIndex = 16
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Account Number Changes"
        '
        'btn_save_account
        '
        Me.btn_save_account.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_save_account.ForeColor = System.Drawing.Color.RoyalBlue
        Me.btn_save_account.Image = CType(resources.GetObject("btn_save_account.Image"), System.Drawing.Image)
        Me.btn_save_account.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_save_account.Location = New System.Drawing.Point(481, 225)
        Me.btn_save_account.Name = "btn_save_account"
        Me.btn_save_account.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.btn_save_account.Size = New System.Drawing.Size(221, 40)
        Me.btn_save_account.TabIndex = 2
        Me.btn_save_account.Text = "Save New Account Number"
        Me.btn_save_account.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_save_account.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(13, 23)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(708, 68)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = resources.GetString("Label19.Text")
        '
        'lv_accounts
        '
        Me.lv_accounts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lv_accounts.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lv_accounts.FullRowSelect = True
        Me.lv_accounts.GridLines = True
        Me.lv_accounts.HideSelection = False
        Me.lv_accounts.Location = New System.Drawing.Point(37, 109)
        Me.lv_accounts.Name = "lv_accounts"
        Me.lv_accounts.Size = New System.Drawing.Size(435, 156)
        Me.lv_accounts.TabIndex = 3
        Me.lv_accounts.UseCompatibleStateImageBehavior = False
        Me.lv_accounts.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Acc Number"
        Me.ColumnHeader1.Width = 99
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Acc Name"
        Me.ColumnHeader2.Width = 302
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(481, 109)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(221, 48)
        Me.Label21.TabIndex = 17
        Me.Label21.Text = "Select the account you wish to change from the list and then enter the new accoun" & _
            "t number below."
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(481, 179)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(105, 15)
        Me.Label22.TabIndex = 19
        Me.Label22.Text = "New Acc Number:"
        '
        'txt_new_account
        '
        Me.txt_new_account.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_new_account.Location = New System.Drawing.Point(592, 176)
        Me.txt_new_account.Name = "txt_new_account"
        Me.txt_new_account.Size = New System.Drawing.Size(110, 21)
        Me.txt_new_account.TabIndex = 17
        Me.txt_new_account.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lab_status_accounts
        '
        Me.lab_status_accounts.AutoSize = True
        Me.lab_status_accounts.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lab_status_accounts.ForeColor = System.Drawing.Color.White
        Me.lab_status_accounts.Location = New System.Drawing.Point(116, 404)
        Me.lab_status_accounts.Name = "lab_status_accounts"
        Me.lab_status_accounts.Size = New System.Drawing.Size(51, 15)
        Me.lab_status_accounts.TabIndex = 22
        Me.lab_status_accounts.Text = "Ready..."
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.White
        Me.Label23.Location = New System.Drawing.Point(13, 404)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(104, 15)
        Me.Label23.TabIndex = 21
        Me.Label23.Text = "Update Progress:"
        '
        'pb_accounts
        '
        Me.pb_accounts.Location = New System.Drawing.Point(13, 422)
        Me.pb_accounts.Name = "pb_accounts"
        Me.pb_accounts.Size = New System.Drawing.Size(736, 23)
        Me.pb_accounts.TabIndex = 20
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(794, 574)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "Form2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Local Database Admin Utility"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_settings_restore As System.Windows.Forms.Button
    Friend WithEvents btn_settings_browse As System.Windows.Forms.Button
    Friend WithEvents txt_settings_path As System.Windows.Forms.TextBox
    Friend WithEvents btn_system_restore As System.Windows.Forms.Button
    Friend WithEvents btn_system_browse As System.Windows.Forms.Button
    Friend WithEvents txt_system_path As System.Windows.Forms.TextBox
    Friend WithEvents open_fd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_close As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents fb_backup As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_import_stock As System.Windows.Forms.Button
    Friend WithEvents btn_create_file As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents p_bar As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents cb_new_rate As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cb_old_rate As System.Windows.Forms.ComboBox
    Friend WithEvents btn_update_rate As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ImportWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ExportWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btn_backup As System.Windows.Forms.Button
    Friend WithEvents btn_backup_browse As System.Windows.Forms.Button
    Friend WithEvents txt_backup_path As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_epos_force As System.Windows.Forms.Button
    Friend WithEvents btn_settings_force As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cb_price_adjust As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cb_department As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cb_supplier As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents p_bar_tax As System.Windows.Forms.ProgressBar
    Friend WithEvents lab_csv_status As System.Windows.Forms.Label
    Friend WithEvents lab_tax_status As System.Windows.Forms.Label
    Friend WithEvents lab_applying As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_save_account As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lv_accounts As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txt_new_account As System.Windows.Forms.TextBox
    Friend WithEvents lab_status_accounts As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents pb_accounts As System.Windows.Forms.ProgressBar
End Class
