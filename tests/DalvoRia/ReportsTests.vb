Imports System.Reflection
Imports DalvoRia

' The reports screen: each report run through its button on a known set of sales and
' stock, in a temporary install folder with the blank databases migrated by db_sync.
Public Class ReportsTests
    Implements IDisposable

    ''' <summary>
    ''' Temporary install folder; the constructor installs the databases into it, and Dispose
    ''' removes it last, after the form and the message-box closer are released.
    ''' </summary>
    Private ReadOnly folder As New InstallFolder
    ''' <summary>
    ''' Queue of replies for the message boxes the till raises; Install and the constructor both
    ''' feed it.
    ''' </summary>
    Private ReadOnly closer As New MsgBoxCloser
    ''' <summary>
    ''' Holds the reports form from My.Forms, shown once per test; every helper and test reads its
    ''' controls.
    ''' </summary>
    Private ReadOnly r As reports
    ''' <summary>
    ''' Midnight today; every sale and float movement is placed at an offset from it, so the
    ''' date-range cases stay fixed.
    ''' </summary>
    Private ReadOnly day As Date = Date.Today

    Public Sub New()
        ' Must come first: it sets terminal_screen.path, which every later Sql call uses to find
        ' the databases.
        Till.Install(folder, closer)
        Dim logo = Path.Combine(folder.Dir, "logo.png")   ' the report pages start with it
        Call New Drawing.Bitmap(40, 40).Save(logo, Drawing.Imaging.ImageFormat.Png)
        Till.Sql("S", "UPDATE settings SET logo_path = ?", logo)
        ' Prices include VAT, so the VAT on 20% goods is a sixth of their total: 7.20 of goods
        ' carry 1.20 VAT, as the VAT assertions expect.
        Till.Sql("S", "UPDATE settings SET till_vat_inclusive = 1, tax_label = 'VAT', custom_pay_name_1 = '-1', custom_field_name_1 = '-1', custom_field_name_2 = '-1', custom_field_name_3 = '-1', rs232_enable = 1, opos_printer_enable = 1, opos_printer_id = '-1', autocut_enable = 0")
        Till.Sql("E", "INSERT INTO departments (department_id, department_name) VALUES (1, 'Food'), (2, 'Drink')")
        Till.Sql("E", "INSERT INTO suppliers (supplier_id, supplier_name) VALUES (1, 'Acme')")
        ' A1: level 2, reorder 5, high 17, box of 6, cost 1.00, retail 2.40, warehouse 7. Only
        ' this item sits at or below its reorder level.
        Till.Stock("A1", "Apple", 1, 2, 5, 17, 6, 1D, 2.4D, 7)
        ' B2 passes a box of -1, so Stock stores the box code "-1"; its level 10 is above its
        ' reorder level of 3.
        Till.Stock("B2", "Beer", 2, 10, 3, 12, -1, 0.5D, 1.2D, 3)
        ' Four sales. The first two fall on today and the last two on tomorrow, one second apart,
        ' so a range ending exactly at tomorrow's midnight takes the first three. This sale has
        ' 4.80 of 20% goods and 1.20 of 0% goods, paid 10.00 cash with 4.00 change.
        Sale(day, "A1|Apple||2|2.40|4.80|20|1|0|,B2|Beer||1|1.20|1.20|0|1|0|", 4.8D, 1.2D, "Cash=10.00,Change=4.00", "Alice")
        Sale(day.AddHours(12), "A1|Apple||1|2.40|2.40|20|1|0|", 2.4D, 0, "Credit Card=2.40", "Bob")
        Sale(day.AddDays(1), "B2|Beer||1|1.20|1.20|0|1|0|", 0, 1.2D, "Cash=1.20", "Alice")
        Sale(day.AddDays(1).AddSeconds(1), "A1|Apple||5|2.40|12.00|20|1|0|", 12D, 0, "Cash=12.00", "Alice")
        ' Both movements are at 09:00 today: a 10 pay-in and a 4 pay-out. The totals receipt must
        ' show each of them once.
        Till.Sql("S", "INSERT INTO terminal_float (movement_time, user_id, movement_value, movement_text) VALUES (?, 1, 10, 'Pay in'), (?, 1, -4, 'Pay out')", day.AddHours(9), day.AddHours(9))
        Till.Sql("E", "INSERT INTO users (user_name, user_display_name, user_password, user_level) VALUES ('alice', 'Alice', '', 1)")
        Till.Sql("E", "INSERT INTO customers (customer_id, customer_acc_number, customer_surname, customer_first_name, customer_business) VALUES (5, 100, 'Smith', 'Jo', 0)")
        ' Reloads the till's tables after the inserts, so the reports see the settings and rows
        ' added above.
        Till.Load()
        terminal_screen.ExtendedConfig = Nothing   ' no ExtendedConfig.xml, as Load leaves it
        ' Fifty OK replies cover the information boxes any test may raise; a test that raises more
        ' would find the queue empty.
        For i = 1 To 50
            closer.Replies.Enqueue(DialogResult.OK)   ' information boxes
        Next
        ' Empty saved orders make both sales and stock reports start with their default column
        ' order, whatever an earlier test saved.
        Global.DalvoRia.My.MySettingsProperty.Settings.reports_order_stock = ""
        Global.DalvoRia.My.MySettingsProperty.Settings.reports_order_sales = ""
        r = Global.DalvoRia.My.MyProject.Forms.reports
        r.Show()
        ' Processes pending window messages so the form's load and first paint finish before a
        ' test touches its controls.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        r.Close()
        closer.Dispose()
        folder.Dispose()
    End Sub

    Private Sub Sale(ByVal time As Date, ByVal items As String, ByVal vat As Decimal, ByVal nonvat As Decimal, ByVal pay As String, ByVal user As String)
        Till.Sql("E", "INSERT INTO transactions (transaction_time, transaction_station, transaction_vat, transaction_nonvat, transaction_cost, transaction_profit, transaction_items, transaction_discount, transaction_charge, transaction_charge_value, transaction_payment_type, transaction_user, transaction_customer) VALUES (?, 1, ?, ?, 1, 1, ?, 0, 0, 0, ?, ?, 0)", time, vat, nonvat, items, pay, user)
    End Sub

    ' A cell of the report by its column header; row -1 is the totals row.
    Private Function Cell(ByVal row As Integer, ByVal header As String) As String
        ' Row -1 maps to the last item, which every report here fills with its totals.
        Dim item = r.ListView1.Items(If(row < 0, r.ListView1.Items.Count - 1, row))
        ' First throws when no column has that header, so a missing column fails the test here.
        ' Column returns Nothing instead, for tests that assert a column is absent.
        Return item.SubItems(r.ListView1.Columns.Cast(Of ColumnHeader).First(Function(c) c.Text = header).Index).Text
    End Function

    Private Function Column(ByVal header As String) As ColumnHeader
        Return r.ListView1.Columns.Cast(Of ColumnHeader).FirstOrDefault(Function(c) c.Text = header)
    End Function

    Private Sub Tab(ByVal index As Integer)
        ' DoEvents lets the tab-change handlers run before the test clicks the page's buttons.
        r.TabControl1.SelectedIndex = index
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Till_sales_includes_both_ends_of_the_date_range()
        r.till_date_from.Value = day
        ' Sales at today 00:00, 12:00 and tomorrow 00:00 fall inside; tomorrow 00:00:01 does not.
        ' That gives 6.00 + 2.40 + 1.20 = 9.60, and VAT 1.20 is a sixth of 4.80 + 2.40.
        r.till_date_to.Value = day.AddDays(1)
        r.btn_till.PerformClick()
        Assert.Equal(4, r.ListView1.Items.Count)   ' three sales and the totals row
        Assert.Equal("3 Transactions", Cell(-1, "Transaction Time"))
        Assert.Equal(String.Format("{0:c}", 9.6D), Cell(-1, "Sale Total"))
        Assert.Equal(String.Format("{0:c}", 1.2D), Cell(-1, "Total VAT"))
    End Sub

    <Fact>
    Public Sub Till_sales_by_user_with_payment_breakdown()
        r.check_payment_totals.Checked = True
        ' Only Alice's sale today falls before 23:00: cash 10.00 less 4.00 change gives 6.00 in
        ' both her row and the totals.
        r.cb_show_users.SelectedItem = "Alice"
        r.till_date_to.Value = day.AddHours(23)
        r.btn_till.PerformClick()
        Assert.Equal(2, r.ListView1.Items.Count)
        Assert.Equal("6.00", Cell(0, "Cash"))
        Assert.Equal(String.Format("{0:c}", 6D), Cell(-1, "Cash"))
    End Sub

    <Fact>
    Public Sub Till_sales_VAT_groups_per_rate()
        r.check_vat_breakdown.Checked = True
        r.till_date_to.Value = day.AddHours(23)
        r.btn_till.PerformClick()
        ' Today's two sales give 4.80 + 2.40 = 7.20 at 20% and 1.20 at 0%. The first row's 20% VAT
        ' is 4.80 / 6 = 0.80, and no VAT column appears for the zero rate.
        Assert.Equal(String.Format("{0:c}", 7.2D), Cell(-1, "Goods 20%"))
        Assert.Equal(String.Format("{0:c}", 1.2D), Cell(-1, "Goods 0%"))
        Assert.Equal(String.Format("{0:c}", 1.2D), Cell(-1, "VAT 20%"))
        Assert.Null(Column("VAT 0%"))
        Assert.Equal("0.80", Cell(0, "VAT 20%"))
    End Sub

    <Fact>
    Public Sub Sales_order_saved_without_breakdown_columns()
        r.check_vat_breakdown.Checked = True
        r.check_payment_totals.Checked = True
        r.btn_till.PerformClick()
        ' Moving Sale Total to display position 0 is what the saved list must reflect as its first
        ' entry.
        Column("Sale Total").DisplayIndex = 0
        ' save_report_settings is non-public, so reflection calls it directly. The test expects 17
        ' entries with the VAT-rate and payment columns left out.
        r.GetType.GetMethod("save_report_settings", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(r, Nothing)
        Dim saved = Global.DalvoRia.My.MySettingsProperty.Settings.reports_order_sales.Split(","c)
        Assert.Equal(17, saved.Length)
        Assert.Equal("Sale Total", saved(0))
        Assert.DoesNotContain(saved, Function(c) c.Contains("%") Or c = "Cash" Or c = "Cards")
        Assert.Contains("Pay Method", saved)
    End Sub

    <Fact>
    Public Sub Totals_receipt_printed_with_pay_ins_counted_once()
        Dim dir = Directory.CreateDirectory(Path.Combine(folder.Dir, "pos")).FullName
        ' The printer output is written as files under this folder, which the test reads back
        ' after printing.
        Environment.SetEnvironmentVariable("POS_STUB_DIR", dir)
        ' The printer id is set to a device name followed by a file path in that folder. Load
        ' re-reads the settings before start_opos opens the printer.
        Till.Sql("S", "UPDATE settings SET opos_printer_id = ?", "POS Stand-inReceipt Printer" & Path.Combine(dir, "printer.txt"))
        Till.Load()
        OPOS.start_opos()
        r.till_date_to.Value = day.AddHours(23)
        r.btn_till.PerformClick()
        ' Running the report twice checks that the 10.00 pay-in and 4.00 pay-out are not added
        ' again on the second run.
        r.btn_till.PerformClick()
        r.btn_print_receipt.PerformClick()
        ' Joins every file written to the folder, so the assertions do not depend on how the
        ' output is split into files.
        Dim printed = String.Join("", Directory.GetFiles(dir).Select(Function(f) File.ReadAllText(f)))
        Assert.Contains("Sales Totals Report", printed)
        Assert.Matches("Pay-Ins: +10\.00", printed)
        Assert.Matches("Pay-Outs: +4\.00", printed)
        Assert.Matches("Total Goods @ 20%: +7\.20", printed)
        Assert.Matches("Total Cards: +2\.40", printed)
    End Sub

    <Fact>
    Public Sub Stock_list_filtered_with_warehouse_by_option_and_order_kept()
        Tab(3)
        r.check_show_warehouse.Checked = False
        ' Index 1 selects Drink, giving B2 and a totals row. Index 0, below, lists both items:
        ' warehouse 7 + 3 = 10 and level 2 + 10 = 12.
        r.cb_stocklist_department.SelectedIndex = 1   ' Drink (departments by name)
        r.btn_stock_list.PerformClick()
        Assert.Equal(2, r.ListView1.Items.Count)
        Assert.Equal("B2", Cell(0, "Stock Code"))
        Assert.Equal("10", Cell(0, "Stock Level"))
        ' Turning the warehouse option off leaves the column in place with width 0.
        Assert.Equal(0, Column("Warehouse").Width)
        Assert.Equal("1 Items", Cell(-1, "Stock Code"))

        r.check_show_warehouse.Checked = True
        r.cb_stocklist_department.SelectedIndex = 0
        r.btn_stock_list.PerformClick()
        Assert.Equal("10", Cell(-1, "Warehouse"))
        Assert.Equal("12", Cell(-1, "Stock Level"))
        Column("Retail").DisplayIndex = 0
        ' After saving with Retail moved first, the rebuilt report must put Retail at column 0,
        ' keeping 12 columns.
        r.GetType.GetMethod("save_report_settings", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(r, Nothing)
        r.btn_stock_list.PerformClick()
        Assert.Equal("Retail", r.ListView1.Columns(0).Text)
        Assert.Equal(12, r.ListView1.Columns.Count)
    End Sub

    <Fact>
    Public Sub Export_writes_visible_columns_to_csv()
        Tab(3)
        r.check_show_warehouse.Checked = False
        r.btn_stock_list.PerformClick()
        Dim file = Path.Combine(folder.Dir, "CSV", "stock.csv")
        Dim ex = Global.DalvoRia.My.MyProject.Forms.export
        ex.txt_file.Text = file
        ' btn_export_Click is non-public, so it is called by reflection with no sender. It writes
        ' the report's rows to the file named in txt_file.
        ex.GetType.GetMethod("btn_export_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ex, {Nothing, EventArgs.Empty})
        Dim lines = System.IO.File.ReadAllLines(file)
        Assert.Equal(4, lines.Length)
        Assert.StartsWith("Stock Code,Barcode,Description,Department,Supplier,Supplier Code,Stock Level,Reorder Level", lines(0))
        ' The supplier code stored as '-1' comes out empty here, and cost and retail come out with
        ' two decimals.
        Assert.StartsWith("A1,,Apple,Food,Acme,,2,5,17,1.00,2.40", lines(1))
        ' Four lines: header, A1, B2, and the totals row last.
        Assert.StartsWith("2 Items", lines(3))
    End Sub

    <Fact>
    Public Sub Reorder_rounds_to_boxes_and_caps_at_full_inventory()
        Tab(1)
        r.btn_reorder.PerformClick()
        Assert.Equal(2, r.ListView1.Items.Count)   ' only A1 is at or below its reorder level
        ' 17 high level - 2 in stock = 15.
        Assert.Equal("15", Cell(0, "Required"))
        r.check_round_bulk.Checked = True
        r.btn_reorder.PerformClick()
        ' Rounded up to whole boxes of 6: three boxes, 18.
        Assert.Equal("18", Cell(0, "Required"))
        r.check_limit_full_inv.Checked = True
        r.btn_reorder.PerformClick()
        ' Capped at the full inventory: 2 + 18 would pass 17, so two boxes give 12, costing 12 ×
        ' 1.00 = 12.00.
        Assert.Equal("12", Cell(0, "Required"))
        Assert.Equal(String.Format("{0:c}", 12D), Cell(-1, "Line Cost"))
    End Sub

    <Fact>
    Public Sub Sales_statistics_top_sellers()
        Tab(2)
        r.stats_to.Value = day.AddHours(23)
        r.btn_stats.PerformClick()
        Assert.Equal("A1", Cell(0, "Stock Code"))
        ' Today's A1 sales are 2 + 1 = 3 units for 4.80 + 2.40 = 7.20. Adding the 1.20 beer gives
        ' total revenue 8.40.
        Assert.Equal("3", Cell(0, "Qty Sold"))
        Assert.Equal("7.20", Cell(0, "Revenue"))
        Assert.Equal("Food", Cell(0, "Department"))
        Assert.Equal(String.Format("{0:c}", 8.4D), Cell(-1, "Revenue"))
    End Sub

    <Fact>
    Public Sub Account_balances_show_each_accounts_last_balance()
        ' Two rows for account 100 with balances 10 then 25. The report must show 25, not the 35
        ' sum of the values or the first balance.
        Till.Sql("E", "INSERT INTO accounts (transaction_value, transaction_time, customer_acc_number, customer_balance) VALUES (10, ?, 100, 10), (15, ?, 100, 25)", day, day)
        Tab(4)
        r.btn_account_balance.PerformClick()
        Assert.Equal("Jo Smith", Cell(0, "Customer Name"))
        Assert.Equal("25.00", Cell(0, "Balance"))
        Assert.Equal(String.Format("{0:c}", 25D), Cell(-1, "Balance"))
    End Sub

    ' Each tab's Run Report button, and the purchase-order button, lies on its page, where the mouse reaches it.
    <Fact>
    Public Sub Report_buttons_lie_on_their_tab_pages()
        For Each b In {r.btn_till, r.btn_reorder, r.btn_po, r.btn_stats, r.btn_stock_list, r.btn_account_balance, r.btn_run_dept}
            ' Fails when a button's bounds spill outside its parent's client area, and names the
            ' button and its bounds.
            Assert.True(b.Parent.ClientRectangle.Contains(b.Bounds), b.Name & " at " & b.Bounds.ToString)
        Next
    End Sub

    ' A preview printed from its Print button sends the job to the printer; the next preview shows
    ' the report run since, and Close Preview gives the Reports screen back.
    <Fact>
    Public Sub Preview_prints_then_shows_the_next_report_run()
        ' Taken one second back, so files stamped in the same second still count as newer.
        Dim start = Now.AddSeconds(-1)
        Tab(5)
        r.dept_to.Value = day.AddHours(23)
        r.btn_run_dept.PerformClick()
        ' The returned handler answers the print dialog while it is attached to Application.Idle;
        ' it is removed once the first preview is done.
        Dim h = PrintDialogOK()
        Dim departments = Assert.Single(PreviewPages(r, Sub() r.btn_preview.PerformClick(), True))
        RemoveHandler Application.Idle, h
        preview.print_now = False
        NewPdf(start)
        Tab(0)
        r.till_date_to.Value = day.AddHours(23)
        r.btn_till.PerformClick()
        Dim sales = Assert.Single(PreviewPages(r, Sub() r.btn_preview.PerformClick()))
        ' A second preview that kept the department page would encode to the same PNG, so
        ' differing strings show the sales report replaced it.
        Assert.NotEqual(Pixels(departments), Pixels(sales))
    End Sub

    Private Shared Function Pixels(ByVal page As Drawing.Printing.PreviewPageInfo) As String
        Using m As New MemoryStream
            ' Encoding each page image as PNG and comparing the Base64 text compares the pages
            ' pixel by pixel.
            page.Image.Save(m, Drawing.Imaging.ImageFormat.Png)
            Return Convert.ToBase64String(m.ToArray)
        End Using
    End Function

    <Fact>
    Public Sub Department_sales_units_and_revenue()
        Tab(5)
        r.dept_to.Value = day.AddHours(23)
        r.btn_run_dept.PerformClick()
        ' Drink comes first with one unit, then Food with 2 + 1 = 3 units and 7.20. The third row
        ' is the summary line.
        Assert.Equal("Drink", r.ListView1.Items(0).Text)
        Assert.Equal("1", Cell(0, "Units Sold"))
        Assert.Equal("3", Cell(1, "Units Sold"))
        Assert.Equal("7.20", Cell(1, "Revenue"))
        Assert.Equal("2 Departments listed", r.ListView1.Items(2).Text)
    End Sub
End Class

' The till's databases for a test: the blank pair migrated by db_sync, rows added through the
' till's own database classes, and the till's data loaded as at start.
Friend Module Till
    ''' <summary>
    ''' The till's assembly, used to reach its non-public types by name.
    ''' </summary>
    Private ReadOnly asm As Assembly = GetType(terminal_screen).Assembly

    ''' <summary>
    ''' Nothing until the first Install migrates the blank databases. After that it holds a
    ''' per-process temp folder whose copies later installs reuse without migrating again.
    ''' </summary>
    Private migrated As String

    ' The blank pair migrated by db_sync once per run (its module state is reset first, as at a
    ' program start), then copied into each test's folder.
    Public Sub Install(ByVal folder As InstallFolder, ByVal closer As MsgBoxCloser)
        Dim blank As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "DB_BLANK")
        ' The working pair comes from the migrated copies once they exist; the untouched blank
        ' pair always goes into DB_BLANK.
        Dim from As String = If(migrated, blank)
        For Each f In {"settings.mdb", "epos-db.mdb"}
            File.Copy(Path.Combine(from, f), Path.Combine(folder.Dir, "Database", f))
            File.Copy(Path.Combine(blank, f), Path.Combine(folder.Dir, "Database", "DB_BLANK", f))
        Next
        terminal_screen.path = folder.Dir
        terminal_screen.web_sync_enable = False
        If migrated Is Nothing Then
            Dim sync As Type = asm.GetType("DalvoRia.db_sync")
            ' db_sync keeps a static connection and DataSet. Closing one and replacing the other
            ' lets validate_db start as it would at program start.
            sync.GetField("con", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing).Close()
            sync.GetField("ds", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New DataSet)
            For i = 1 To 20
                closer.Replies.Enqueue(DialogResult.Yes)   ' update the blank databases, apply the patches
            Next
            db_sync.validate_db()
            ' Clearing the unused Yes replies keeps them from answering message boxes raised later
            ' in the test.
            closer.Replies.Clear()
            migrated = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "migrated-" & Process.GetCurrentProcess.Id)).FullName
            For Each f In {"settings.mdb", "epos-db.mdb"}
                ' Overwrites existing files, so a folder left from an earlier migration in the
                ' same process is refreshed.
                File.Copy(Path.Combine(folder.Dir, "Database", f), Path.Combine(migrated, f), True)
            Next
        End If
    End Sub

    ' SQL on settings.mdb ("S") or epos-db.mdb ("E") with ? values, as the till sends it.
    Public Sub Sql(ByVal db As String, ByVal text As String, ParamArray values() As Object)
        Scalar(db, text, values)
    End Sub

    Public Function Scalar(ByVal db As String, ByVal text As String, ParamArray values() As Object) As Object
        ' "S" picks settings.mdb; any other value opens epos-db.mdb. The connection and command
        ' are late-bound Objects, so their members resolve at run time.
        Dim con As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbConnection"), "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & If(db = "S", "\Database\settings.mdb", "\Database\epos-db.mdb"))
        Dim cmd As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbCommand"), text, con)
        For Each v In values
            ' Jet parameters are positional, so the values must come in the same order as the ?
            ' marks in the text.
            cmd.Parameters.AddWithValue("?", v)
        Next
        con.Open()
        Try
            Return cmd.ExecuteScalar()
        Finally
            ' Closes the connection even when the command throws, so the database file is not left
            ' open for the next call or for the till.
            con.Close()
        End Try
    End Function

    Public Sub Stock(ByVal id As String, ByVal name As String, ByVal dept As Integer, ByVal level As Integer, ByVal reorder As Integer, ByVal high As Integer, ByVal box As Integer, ByVal cost As Decimal, ByVal retail As Decimal, ByVal warehouse As Integer)
        ' Each item gets supplier 1, tracked stock, tax rate 20 and no promotion. The box code is
        ' "-1" when box is -1, otherwise "BX" followed by the id.
        Sql("E", "INSERT INTO stock (item_id, item_description, item_department, item_supplier, item_stock_level, item_reorder, item_high_level, item_box_code, item_box_quantity, item_cost_incvat, item_retail, storage_level, track_level, item_supplier_code, item_barcode, item_tax_rate, item_promo_type, item_promo_discount, item_udkey) VALUES (?, ?, ?, 1, ?, ?, ?, ?, ?, ?, ?, ?, 1, '-1', '', 20, 0, 0, '-1')",
            id, name, dept, level, reorder, high, If(box = -1, "-1", "BX" & id), box, cost, retail, warehouse)
    End Sub

    ' The till's tables as load_data leaves them at start.
    Public Sub Load()
        ' Runs load_data on the default terminal_screen instance, reading settings and tables from
        ' terminal_screen.path.
        Global.DalvoRia.My.MyProject.Forms.terminal_screen.load_data()
    End Sub
End Module
