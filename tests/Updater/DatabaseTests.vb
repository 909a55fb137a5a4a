Imports System.Reflection

' Updater's local database admin (Form2), each job through its own handler, on the databases that
' DalvoRia's first start (db_sync.validate_db) makes from the blank pair.
Public Class DatabaseTests
    Inherits UpdaterKit
    Implements IDisposable

    ''' <summary>
    ''' Shared, so Validate runs once per test process and later tests (xunit builds a new instance
    ''' for each) only copy its result; it holds the temp folder path and stays Nothing until the
    ''' first constructor fills it.
    ''' </summary>
    Private Shared validated As String   ' a copy of the pair validate_db made, for every test
    Private ReadOnly inst As New InstallFolder
    ''' <summary>
    ''' Tests read the message box texts from closer.Texts and queue the answers to those boxes in
    ''' closer.Replies.
    ''' </summary>
    Private ReadOnly closer As New MsgBoxCloser
    ''' <summary>
    ''' Built and shown at the end of the constructor, closed first in Dispose.
    ''' </summary>
    Private ReadOnly f As Updater.Form2
    ''' <summary>
    ''' The file the export worker writes and the import worker reads.
    ''' </summary>
    Private ReadOnly csv As String

    Public Sub New()
        ' Only the first test in the process pays for running validate_db.
        If validated Is Nothing Then Validate()
        For Each db In {"settings.mdb", "epos-db.mdb"}
            ' Overwrite is on, so every test starts from the same validated pair.
            File.Copy(Path.Combine(validated, db), Path.Combine(inst.Dir, "Database", db), True)
        Next
        ' Prices count as VAT-inclusive, which the tax rate test's 12.00 -> 11.75 relies on.
        Jet(inst, "settings.mdb", "UPDATE settings SET till_vat_inclusive = True")
        ' Blank tables number from 1, so Brewers and Drinks are id 1. Only A1 is supplier 1 in
        ' department 1: B1 is supplier 2 and C1 is department 2. The three stock rows are what the
        ' export, restore and failed-import counts expect.
        Jet(inst, "epos-db.mdb", "INSERT INTO suppliers (supplier_name) VALUES ('Brewers')", "INSERT INTO suppliers (supplier_name) VALUES ('Bakers')",
            "INSERT INTO departments (department_name) VALUES ('Drinks')", "INSERT INTO departments (department_name) VALUES ('Food')",
            "INSERT INTO stock (item_id, item_description, item_retail, item_tax_rate, item_supplier, item_department) VALUES ('A1', 'Ale', 12, 20, 1, 1)",
            "INSERT INTO stock (item_id, item_description, item_retail, item_tax_rate, item_supplier, item_department) VALUES ('B1', 'Bun', 12, 20, 2, 1)",
            "INSERT INTO stock (item_id, item_description, item_retail, item_tax_rate, item_supplier, item_department) VALUES ('C1', 'Cake', 12, 20, 1, 2)",
            "INSERT INTO customers (customer_acc_number, customer_surname, customer_first_name, customer_business) VALUES (100, 'Smith', 'Ann', False)",
            "INSERT INTO accounts (customer_acc_number, transaction_value) VALUES (100, 5)")
        csv = Path.Combine(inst.Dir, "CSV", "stock_db_import.csv")
        ' start_form comes first, as in the program, so its Load has found the install folder
        ' before Form2 is made.
        Started()
        f = New Updater.Form2
        f.Show()
    End Sub

    ''' <summary>
    ''' Runs validate_db on the blank pair. The pair is also copied to Database\DB_BLANK. db_sync's
    ''' private shared state is filled in before the call, and its results are kept in a temp
    ''' folder.
    ''' </summary>
    Private Sub Validate()
        For Each db In {"settings.mdb", "epos-db.mdb"}
            ' No overwrite flag: this instance's install folder is new, so neither file exists
            ' yet.
            File.Copy(Path.Combine(BlankDir(), db), Path.Combine(inst.Dir, "Database", db))
            File.Copy(Path.Combine(BlankDir(), db), Path.Combine(inst.Dir, "Database", "DB_BLANK", db))
        Next
        ' The install folder validate_db works in.
        Global.DalvoRia.terminal_screen.path = inst.Dir
        Dim sync = GetType(Global.DalvoRia.terminal_screen).Assembly.GetType("DalvoRia.db_sync")
        ' validate_db is called directly rather than from the program's start, so its shared
        ' DataSet and connection are set here through reflection.
        sync.GetField("ds", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New DataSet)
        Dim con = sync.GetField("con", BindingFlags.NonPublic Or BindingFlags.Static)
        con.SetValue(Nothing, Activator.CreateInstance(con.FieldType))
        For i = 1 To 20
            closer.Replies.Enqueue(DialogResult.Yes)   ' update the blank databases, apply the patches
        Next
        Global.DalvoRia.db_sync.validate_db()
        ' The connection validate_db leaves open is closed, so the files can be copied below.
        con.GetValue(Nothing).Close()
        ' Cleared, so the first test's closer.Texts starts empty instead of holding validation's
        ' boxes.
        closer.Replies.Clear()
        closer.Texts.Clear()
        ' The folder name has the process id, so concurrent test processes keep separate copies.
        validated = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "validated-" & Process.GetCurrentProcess.Id)).FullName
        For Each db In {"settings.mdb", "epos-db.mdb"}
            File.Copy(Path.Combine(inst.Dir, "Database", db), Path.Combine(validated, db), True)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Order: the form goes before closer and the install folder it uses.
        f.Close()
        closer.Dispose()
        inst.Dispose()
    End Sub

    Private Function Value(ByVal db As String, ByVal sql As String) As Object
        Return JetValue(inst, db, sql)
    End Function

    ''' <summary>
    ''' Calls the handler that starts the worker, then runs the message loop until the worker is
    ''' idle. The completion handler runs on this thread and shows its box before the asserts. Pump
    ''' fails after 60 s.
    ''' </summary>
    Private Sub RunWorker(ByVal handler As String, ByVal worker As String)
        Handle(f, handler)
        Pump(Function() Not CType(Ctl(f, worker), ComponentModel.BackgroundWorker).IsBusy)
    End Sub

    <Fact>
    Public Sub Backup_copies_both_databases()
        ' Created inside the install folder, so it is removed with it.
        Dim dir = Directory.CreateDirectory(Path.Combine(inst.Dir, "backup")).FullName
        Ctl(f, "txt_backup_path").Text = dir
        Handle(f, "btn_backup_Click")
        ' Assert.Single also checks that exactly one box was shown.
        Assert.StartsWith("Database files copied to", Assert.Single(closer.Texts))
        For Each db In {"settings.mdb", "epos-db.mdb"}
            ' Each backup is a byte-for-byte copy, named with the BACKUP_ prefix.
            Assert.Equal(File.ReadAllBytes(Path.Combine(inst.Dir, "Database", db)), File.ReadAllBytes(Path.Combine(dir, "BACKUP_" & db)))
        Next
    End Sub

    <Fact>
    Public Sub Restore_settings_and_system_replace_the_databases()
        ' Copies taken before the edits below, so restoring them must undo those edits.
        Dim saved = Path.Combine(inst.Dir, "saved")
        Directory.CreateDirectory(saved)
        For Each db In {"settings.mdb", "epos-db.mdb"}
            File.Copy(Path.Combine(inst.Dir, "Database", db), Path.Combine(saved, db))
        Next
        Jet(inst, "settings.mdb", "UPDATE settings SET business_name = 'Changed'")
        Jet(inst, "epos-db.mdb", "DELETE FROM stock")
        ' The path is never created and is not an .mdb; this must be rejected before either real
        ' restore.
        Ctl(f, "txt_settings_path").Text = Path.Combine(saved, "notes.txt")
        Handle(f, "btn_settings_restore_Click")
        Assert.Equal("Not a valid database file!", closer.Texts(0))
        Ctl(f, "txt_settings_path").Text = Path.Combine(saved, "settings.mdb")
        Handle(f, "btn_settings_restore_Click")
        Ctl(f, "txt_system_path").Text = Path.Combine(saved, "epos-db.mdb")
        Handle(f, "btn_system_restore_Click")
        ' Boxes 1 and 2: each accepted restore shows one box after the rejection at 0.
        Assert.StartsWith("Settings database restored from", closer.Texts(1))
        Assert.StartsWith("System database restored from", closer.Texts(2))
        Assert.NotEqual("Changed", Value("settings.mdb", "SELECT business_name FROM settings"))
        ' 3 is the seeded row count, which the DELETE above had emptied.
        Assert.Equal(3, CInt(Value("epos-db.mdb", "SELECT COUNT(*) FROM stock")))
    End Sub

    <Fact>
    Public Sub Export_writes_stock_to_csv()
        RunWorker("btn_create_file_Click", "ExportWorker")
        Assert.StartsWith("CSV file created successfully", Assert.Single(closer.Texts))
        Dim lines = File.ReadAllLines(csv)
        Assert.StartsWith("item_id,item_description,item_cost_incvat,item_retail,item_tax_rate,", lines(0))
        ' The header plus the three seeded items.
        Assert.Equal(4, lines.Length)
        Assert.StartsWith("A1,Ale,", lines(1))
    End Sub

    ''' <summary>
    ''' 29 columns in the order Line writes its values, so required_age is the 26th.
    ''' </summary>
    Private Const Header As String = "item_id,item_description,item_cost_incvat,item_retail,item_tax_rate,item_stock_level,item_supplier,item_reorder,item_high_level,item_promo_type,item_promo_quantity,item_promo_discount,item_box_code,item_box_quantity,item_box_cost,item_udkey,item_ud_index,item_supplier_code,price_half,price_double,item_barcode,item_department,item_promo_group,max_units_per_sale,track_level,required_age,refund_auth,text_note,storage_level"

    ''' <summary>
    ''' Only the id and the 4th field, item_retail, vary. For example, Line("T2", "1.5") gives a row
    ''' with item_retail 1.5 and required_age 18.
    ''' </summary>
    Private Shared Function Line(ByVal id As String, ByVal retail As String) As String
        Return id & ",Tea," & "0.5," & retail & ",20,10,1,2,50,none,0,0,BOX1,12,5,K1,0,SC1,0.6,2.4,5000001,1,0,0,True,18,False,False,3"
    End Function

    <Fact>
    Public Sub Import_replaces_stock_from_csv()
        File.WriteAllLines(csv, {Header, Line("T1", "1.2"), Line("T2", "1.5")})
        RunWorker("btn_import_stock_Click", "ImportWorker")
        Assert.Equal("Stock import complete!", Assert.Single(closer.Texts))
        ' Two rows, not five: the import replaces the seeded stock instead of adding to it.
        Assert.Equal(2, CInt(Value("epos-db.mdb", "SELECT COUNT(*) FROM stock")))
        Assert.Equal(1.5D, CDec(Value("epos-db.mdb", "SELECT item_retail FROM stock WHERE item_id = 'T2'")))
        ' 18 is the 26th field Line writes.
        Assert.Equal(18, CInt(Value("epos-db.mdb", "SELECT required_age FROM stock WHERE item_id = 'T1'")))
    End Sub

    <Fact>
    Public Sub Import_stops_at_a_bad_row_and_keeps_stock()
        File.WriteAllLines(csv, {Header, Line("T1", "1.2"), Line("T2", "cheap")})
        RunWorker("btn_import_stock_Click", "ImportWorker")
        Assert.Equal("'item_retail' is invalid at line number 3!", Assert.Single(closer.Texts))
        ' Still the three seeded rows: T1, which parsed, is not kept either.
        Assert.Equal(3, CInt(Value("epos-db.mdb", "SELECT COUNT(*) FROM stock")))
    End Sub

    ' 20% to 17.5% for supplier 1 in department 1 only, prices adjusted exactly: 12.00 -> 11.75.
    <Fact>
    Public Sub Tax_rate_change_by_supplier_and_department_adjusts_prices()
        Ctl(f, "cb_supplier").SelectedIndex = 1
        Ctl(f, "cb_department").SelectedIndex = 1
        Ctl(f, "cb_new_rate").SelectedItem = "17.5"
        Ctl(f, "cb_price_adjust").SelectedIndex = 1
        ' Shows the matching product count without a handler call: only A1 is supplier 1 and
        ' department 1.
        Assert.Equal("1", Ctl(f, "lab_applying").Text)
        ' The Yes answers the confirmation box that becomes Texts(0).
        closer.Replies.Enqueue(DialogResult.Yes)
        Handle(f, "btn_update_rate_Click")
        Assert.StartsWith("Change tax rate of 1 products", closer.Texts(0))
        Assert.Equal("Selected tax rate has been adjusted.", closer.Texts(1))
        ' From the VAT-inclusive price: 12.00 / 1.20 = 10.00 net, and 10.00 × 1.175 = 11.75.
        Assert.Equal(11.75D, CDec(Value("epos-db.mdb", "SELECT item_retail FROM stock WHERE item_id = 'A1'")))
        Assert.Equal(17.5, CDbl(Value("epos-db.mdb", "SELECT item_tax_rate FROM stock WHERE item_id = 'A1'")))
        ' B1 and C1 keep their rate and price.
        Assert.Equal(2, CInt(Value("epos-db.mdb", "SELECT COUNT(*) FROM stock WHERE item_tax_rate = 20 AND item_retail = 12")))
    End Sub

    <Fact>
    Public Sub Force_update_resets_both_database_versions()
        Handle(f, "btn_settings_force_Click")
        Handle(f, "btn_epos_force_Click")
        ' Both handlers work without showing any box.
        Assert.Empty(closer.Texts)
        Assert.Equal("1", CStr(Value("settings.mdb", "SELECT db_version FROM settings WHERE settings_id = 1")))
        Assert.Equal("1", CStr(Value("epos-db.mdb", "SELECT db_version FROM version_info WHERE entry_id = 1")))
    End Sub

    <Fact>
    Public Sub Renumber_account_changes_customer_and_its_transactions()
        Dim lv As ListView = Ctl(f, "lv_accounts")
        Dim page = lv.Parent
        ' Climbs from the list to the TabPage holding it.
        While Not TypeOf page Is TabPage
            page = page.Parent
        End While
        CType(page.Parent, TabControl).SelectedTab = page   ' the list keeps its selection only once shown
        ' Column 1 joins first name and surname.
        Assert.Equal("Ann Smith", lv.Items(0).SubItems(1).Text)
        lv.Items(0).Selected = True
        Ctl(f, "txt_new_account").Text = "200"
        ' Answers the confirmation box; the result is reported in lab_status_accounts, not in a
        ' box.
        closer.Replies.Enqueue(DialogResult.Yes)
        Handle(f, "btn_save_account_Click")
        Assert.Equal("Account update completed successfully!", Ctl(f, "lab_status_accounts").Text)
        ' The list row is renumbered, as are the customer row and its accounts row in the
        ' database.
        Assert.Equal("200", lv.Items(0).Text)
        Assert.Equal(200, CInt(Value("epos-db.mdb", "SELECT customer_acc_number FROM customers")))
        Assert.Equal(200, CInt(Value("epos-db.mdb", "SELECT customer_acc_number FROM accounts")))
    End Sub

End Class
