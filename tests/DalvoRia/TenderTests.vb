Imports System.Reflection
Imports DalvoRia

' The payment screen, its receipts, the chip & PIN stand-in, the settings forms and the Z report.
' The till is started on a fresh install folder behind the licence gate (its popup
' cancelled); items are scanned into the till and the payment screen is worked by its own buttons.
Public Class TenderTests
    Implements IDisposable

    ''' <summary>
    ''' Install folder whose Dir is the root for the Database and Working paths that every helper
    ''' reads and writes. Dispose releases it last, after the payment screen and the till are gone.
    ''' </summary>
    Private ReadOnly inst As New InstallFolder
    ''' <summary>
    ''' Collects the text of each message box shown during a test in Texts. The tests assert
    ''' refusals and prompts against that list, and complete() quotes the last two texts when a sale
    ''' fails to close.
    ''' </summary>
    Private ReadOnly closer As New MsgBoxCloser
    Private ReadOnly till As terminal_screen
    ''' <summary>
    ''' The payment screen under test. pay() or an EndsAndFreesOwner callback sets it, and Dispose
    ''' waits for its TransactionWorker before disposing it.
    ''' </summary>
    Private mt As MultiTender

    ''' <summary>
    ''' Copies the two blank databases into the install folder. It then replaces the till's shared
    ''' checkout table and DataSet, plus the private shared DataSet of db_sync (through reflection),
    ''' so no rows or settings carry over from an earlier test. EFT and account-payment mode start
    ''' off.
    ''' </summary>
    Public Sub New()
        Dim blanks = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "DB_BLANK")
        For Each f In {"settings.mdb", "epos-db.mdb"}
            File.Copy(Path.Combine(blanks, f), Path.Combine(inst.Dir, "Database", "DB_BLANK", f))
        Next
        terminal_screen.checkout = New DataTable
        terminal_screen.ds = New DataSet
        GetType(db_sync).GetField("ds", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New DataSet)
        terminal_screen.eft_enable = False
        terminal_screen.IsAccountPayment = False
        ' The timer calls cancel_popup every 200 ms, starting at 200 ms, on a pool thread while
        ' Show runs the licence gate. Disposing it as soon as Show returns stops the polling.
        Using t As New Threading.Timer(AddressOf cancel_popup, Nothing, 200, 200)
            till = DalvoRia.My.MyProject.Forms.terminal_screen
            till.Show()
        End Using
        ' VAT-inclusive pricing is written twice. The file copy serves code that reads the
        ' database. The row of the already loaded settings table serves code that reads
        ' terminal_screen.ds, which Show has filled by this point.
        exec("settings.mdb", "UPDATE settings SET till_vat_inclusive = True, login_timeout = 0")
        terminal_screen.ds.Tables("settings").Rows(0)("till_vat_inclusive") = True
        ' The loaded stock is emptied and two items are inserted into the file, so
        ' reload_stock_data picks up only these. add_stock makes the barcodes "1010" (T10 at £10)
        ' and "1040" (T40 at £40), which the tests scan.
        terminal_screen.ds.Tables("stock").Clear()
        add_stock("T10", 4, 10)
        add_stock("T40", 20, 40)
        terminal_screen.reload_stock_data()
    End Sub

    ''' <summary>
    ''' NextResult is shared, so clearing it stops a declined result set by one test from reaching
    ''' the next. The payment screen is disposed only once its worker is idle; pump asserts if that
    ''' takes more than 20 seconds.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        EFTSystem.NextResult = Nothing
        If mt IsNot Nothing AndAlso Not mt.IsDisposed Then
            pump(Function() Not mt.TransactionWorker.IsBusy)
            mt.Dispose()
        End If
        till.Dispose()
        closer.Dispose()
        inst.Dispose()
    End Sub

    ''' <summary>
    ''' Runs on the timer's thread. The Tag marks a popup as handled so that later ticks, every 200
    ''' ms, do not click Cancel on it again. BeginInvoke moves the click onto the popup's own UI
    ''' thread. If OpenForms changes while the list is copied, the exception is swallowed and the
    ''' next tick retries.
    ''' </summary>
    Private Sub cancel_popup(ByVal state As Object)
        Try
            For Each f In Application.OpenForms.OfType(Of registration_popup).ToList
                If f.Visible AndAlso f.IsHandleCreated AndAlso f.Tag Is Nothing Then
                    f.Tag = "cancelled"
                    f.BeginInvoke(New MethodInvoker(AddressOf f.Cancel_Button.PerformClick))
                End If
            Next
        Catch ex As InvalidOperationException
        End Try
    End Sub

    ''' <summary>
    ''' The OleDb types are looked up in the till's own assembly and called late bound through
    ''' Object. db names a file under the install folder's Database directory, for example
    ''' "settings.mdb". Used for setup writes and for UPDATEs that the form under test will read
    ''' from the file.
    ''' </summary>
    Private Sub exec(ByVal db As String, ByVal sql As String)
        Dim asm = GetType(terminal_screen).Assembly
        Dim con As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbConnection"), "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & inst.Dir & "/Database/" & db)
        con.Open()
        Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbCommand"), sql, con).ExecuteNonQuery()
        con.Close()
    End Sub

    ''' <summary>
    ''' Runs a SELECT against the database file and returns every row in a new DataTable. An empty
    ''' result gives a table with no rows, which last_transaction turns into Nothing.
    ''' </summary>
    Private Function query(ByVal db As String, ByVal sql As String) As DataTable
        Dim asm = GetType(terminal_screen).Assembly
        Dim con As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbConnection"), "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & inst.Dir & "/Database/" & db)
        Dim t As New DataTable
        Dim da As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbDataAdapter"), sql, con)
        da.Fill(t)
        Return t
    End Function

    ''' <summary>
    ''' Polls the condition about every 20 ms, with DoEvents, so timers, posted invokes and worker
    ''' completion events on the UI thread keep running. When it stops, either because the condition
    ''' is true or because the time is up, the condition is checked once more in the assert. A
    ''' condition that becomes true right at the deadline therefore still passes.
    ''' </summary>
    Private Shared Sub pump(ByVal until As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim sw = Stopwatch.StartNew
        Do Until until() OrElse sw.Elapsed.TotalSeconds > seconds
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(until(), "timed out")
    End Sub

    ''' <summary>
    ''' Each code goes through the till's barcode path as if typed and scanned. "1010" adds T10 at
    ''' £10 and "1040" adds T40 at £40.
    ''' </summary>
    Private Sub sell(ByVal ParamArray barcodes() As String)
        For Each b In barcodes
            till.txt_input.Text = b
            till.scanned("barcode")
        Next
    End Sub

    ' Complete Transaction on the till, which opens the payment screen with ShowDialog.
    Private Sub complete_transaction()
        ' The private handler is invoked with the button as sender. It opens the payment screen
        ' with ShowDialog, so this call blocks until that dialog closes. That is why it is only
        ' passed to EndsAndFreesOwner, whose callback works the dialog.
        GetType(terminal_screen).GetMethod("btn_complete_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(till, {till.btn_complete, EventArgs.Empty})
    End Sub

    ' Complete Sale, as the till opens the payment screen (its default instance).
    Private Sub pay()
        ' The payment screen opens modeless here, unlike in complete_transaction, so the test
        ' keeps control and works it step by step. DoEvents lets the form's load and shown events
        ' run before the first assert.
        till.Timer1.Enabled = False
        mt = DalvoRia.My.MyProject.Forms.MultiTender
        mt.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Maps each character to a keypad button by name: "." maps to btn_decimal and a digit d maps
    ''' to btn_d. For example, "20.00" taps btn_2, btn_0, btn_decimal, btn_0, btn_0. A character
    ''' with no matching button makes GetProperty return Nothing, and the cast-and-tap then throws.
    ''' </summary>
    Private Shared Sub keys(ByVal form As MultiTender, ByVal text As String)
        For Each c In text
            tap(CType(GetType(MultiTender).GetProperty(If(c = "."c, "btn_decimal", "btn_" & c), BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(form), Button))
        Next
    End Sub

    ' A click as the user's: the button takes the focus first, so the box the handler focuses gets Enter.
    Private Shared Sub tap(ByVal b As Button)
        b.Focus()
        b.PerformClick()
    End Sub

    ' Complete Sale, then answer each "press 'Complete Sale'" step (once per step text) until the screen closes.
    Private Sub complete()
        ' answered keeps the last prompt already held, so a step whose text stays on screen is
        ' held once, and each new step text is held once. The loop gives up after 30 seconds. The
        ' assert message joins the last two message box texts; with fewer than two, Skip gets zero
        ' or a negative count and keeps them all.
        mt.btn_confirm.PerformClick()
        Dim answered As String = ""
        Dim item As ToolStripItem = mt.btn_confirm
        Dim sw = Stopwatch.StartNew
        Do Until mt.IsDisposed OrElse sw.Elapsed.TotalSeconds > 30
            Dim text = mt.lab_instructions.Text
            If text <> answered And text.ToLower.Contains("press 'complete sale'") Then
                answered = text
                hold(item)
            End If
            wait(50)
        Loop
        Assert.True(mt.IsDisposed, "sale not completed: " & String.Join(" | ", closer.Texts.Skip(closer.Texts.Count - 2)) & " / " & mt.lab_instructions.Text)
    End Sub

    ' Complete Sale pressed and held, as the steps that ask for it need.
    Private Shared Sub hold(ByVal item As ToolStripItem)
        ' ToolStripItem's protected OnMouseDown and OnMouseUp are called through reflection, 800
        ' ms apart. wait pumps messages in between, so the button sees a real press and hold
        ' rather than a single click.
        GetType(ToolStripItem).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(item, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        wait(800)
        GetType(ToolStripItem).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(item, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
    End Sub

    ''' <summary>
    ''' Unlike Thread.Sleep, this keeps the message loop running during the pause. Form timers and
    ''' BeginInvoke posts can fire while the test waits.
    ''' </summary>
    Private Shared Sub wait(ByVal ms As Integer)
        Dim sw = Stopwatch.StartNew
        Do While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Returns the row with the highest transaction_id, or Nothing when the table is empty. The
    ''' tests use Nothing to prove that a refused or rejected payment wrote nothing.
    ''' </summary>
    Private Function last_transaction() As DataRow
        Dim t = query("epos-db.mdb", "SELECT * FROM transactions ORDER BY transaction_id DESC")
        Return If(t.Rows.Count > 0, t.Rows(0), Nothing)
    End Function

    ''' <summary>
    ''' Read from the settings file rather than the loaded table, so it shows what the completed
    ''' sale actually saved.
    ''' </summary>
    Private Function float_value() As Decimal
        Return CDec(query("settings.mdb", "SELECT float_value FROM settings").Rows(0)(0))
    End Function

    ' A stock row as an updated database holds it (-1 in the columns the updates add); barcode = "10" & price.
    Private Sub add_stock(ByVal id As String, ByVal cost As Decimal, ByVal retail As Decimal)
        ' Every item gets tax rate 20 and stock level 10. Selling one T10 therefore leaves 9, as
        ' the cash test checks.
        exec("epos-db.mdb", "INSERT INTO stock (item_id, item_barcode, item_description, item_cost_incvat, item_retail, item_tax_rate, item_stock_level, item_promo_type, item_promo_quantity, item_promo_discount, item_box_code, item_box_quantity, item_box_cost, item_udkey, item_ud_index, item_supplier_code, price_half, price_double, item_department, item_promo_group, max_units_per_sale, track_level, required_age, refund_auth, text_note, storage_level) VALUES ('" & id & "', '10" & retail & "', '" & id & "', " & cost & ", " & retail & ", 20, 10, 'None', 0, 0, '', 0, 0, '-1', 0, '-1', -1, -1, -1, -1, -1, True, -1, False, False, 0)")
    End Sub

    ' Chip & PIN on, with the slip printer it needs (the OPOS stand-in), as admin would set them.
    Private Sub chip_and_pin()
        ' Turns on EFT in the file, then picks the first device whose Type is "PosPrinter". Its id
        ' is manufacturer name, description and hardware path joined together. That id is stored
        ' in both the file and the loaded row before start_opos runs, and the shared eft_enable
        ' flag is set last.
        exec("settings.mdb", "UPDATE eft_settings SET eft_enable = True")
        Dim explorer As Object = Activator.CreateInstance(GetType(terminal_screen).Assembly.GetType("Microsoft.PointOfService.PosExplorer"))
        Dim printer = CType(explorer.GetDevices(), IEnumerable).Cast(Of Object).First(Function(d) d.Type = "PosPrinter")
        Dim id = printer.ManufacturerName & printer.Description & printer.HardwarePath
        exec("settings.mdb", "UPDATE settings SET rs232_enable = True, opos_printer_enable = True, opos_printer_id = '" & id & "'")
        For Each c In {"rs232_enable", "opos_printer_enable"}
            terminal_screen.ds.Tables("settings").Rows(0)(c) = True
        Next
        terminal_screen.ds.Tables("settings").Rows(0)("opos_printer_id") = id
        OPOS.start_opos()
        terminal_screen.eft_enable = True
    End Sub

    Private Sub add_customer(ByVal number As Integer, ByVal limit As Decimal, ByVal blocked As Boolean)
        ' blocked is concatenated into the SQL as True or False, and limit as a plain number such
        ' as 50.
        exec("epos-db.mdb", "INSERT INTO customers (customer_acc_number, customer_first_name, customer_surname, customer_business, customer_business_name, customer_credit_limit, customer_blocked, charge_type, customer_discount, customer_discount_break) VALUES (" & number & ", 'Ann', 'Smith', False, '', " & limit & ", " & blocked & ", 0, 0, 0)")
    End Sub

    <Fact>
    Public Sub Cash_by_keypad_completes_sale_writes_transaction_stock_and_float()
        ' The float starts at 50 in the file. A £10 sale paid with £20 cash and £10 change adds a
        ' net £10, so the saved float is expected to be 60. T10's stock drops from 10 to 9, and
        ' the till's checkout is emptied once the sale is saved.
        sell("1010")
        exec("settings.mdb", "UPDATE settings SET float_value = 50")
        pay()
        ' Money is compared through the current culture's currency format, so the asserts hold
        ' whatever the test machine's locale.
        Assert.Equal(String.Format("{0:c}", 10), mt.txt_total.Text)
        tap(mt.btn_cash)
        keys(mt, "20.00")
        Assert.Equal("20.00", mt.txt_value.Text)
        tap(mt.btn_ok)
        Assert.Equal(1, mt.lv_payments.Items.Count)
        Assert.Equal(String.Format("{0:c}", 20), mt.txt_tendered.Text)
        Assert.Equal(String.Format("{0:c}", 10), mt.txt_change.Text)
        complete()
        Dim t = last_transaction()
        Assert.Equal("Cash=20.00,Change=10.00", t("transaction_payment_type"))
        Assert.Equal(9, CInt(query("epos-db.mdb", "SELECT item_stock_level FROM stock WHERE item_id = 'T10'").Rows(0)(0)))
        Assert.Equal(60D, float_value())
        Assert.Equal(0, terminal_screen.checkout.Rows.Count)
    End Sub

    ' The form is designed for the font "Microsoft Sans Serif" at 6x13 and held at its MaximumSize
    ' (by the window manager; Xvfb alone does not hold it): with a larger font the controls grow and
    ' the right-hand ones fall outside the client area it is held to.
    <Fact>
    Public Sub Change_box_and_keypad_OK_and_CLR_lie_inside_the_payment_screen()
        sell("1010")
        Dim outside As New List(Of String)
        Assert.True(EndsAndFreesOwner(Of MultiTender)(till, AddressOf complete_transaction,
                                                      Sub(f)
                                                          mt = f
                                                          ' This is the client area the form has when held at
                                                          ' MaximumSize: MaximumSize minus the border and
                                                          ' caption, which is Size minus ClientSize. For
                                                          ' example, a maximum of 800x600 with a 16x39 frame
                                                          ' gives a 784x561 area at the origin.
                                                          Dim held As New Drawing.Rectangle(Drawing.Point.Empty, mt.MaximumSize - (mt.Size - mt.ClientSize))
                                                          For Each c As Control In {mt.txt_change, mt.btn_ok, mt.btn_clr}
                                                              ' Each control's bounds go from its parent's
                                                              ' coordinates to the screen and back into the form's
                                                              ' client coordinates. Controls nested in panels are
                                                              ' therefore measured in the same space as the held
                                                              ' area.
                                                              Dim r = mt.RectangleToClient(c.Parent.RectangleToScreen(c.Bounds))
                                                              If Not held.Contains(r) Then outside.Add(c.Name & " at " & r.ToString & " outside " & held.ToString)
                                                          Next
                                                          ' Reject closes the dialog, which lets
                                                          ' complete_transaction return so EndsAndFreesOwner
                                                          ' can check that the till takes input again.
                                                          mt.btn_reject.PerformClick()
                                                      End Sub))
        Assert.Empty(outside)
    End Sub

    ' Complete Transaction on the till opens the payment screen as a dialog; once a sale is
    ' completed the till takes input for the next one.
    <Fact>
    Public Sub Two_sales_in_a_row_from_the_till()
        ' Each pass sells one item, pays it with exact cash and confirms from inside the modal
        ' dialog. Two passes must leave exactly two transaction rows.
        For Each barcode In {"1010", "1040"}
            sell(barcode)
            Assert.True(EndsAndFreesOwner(Of MultiTender)(till, AddressOf complete_transaction,
                                                          Sub(f)
                                                              mt = f
                                                              tap(mt.btn_cash)
                                                              tap(mt.btn_exact)
                                                              mt.btn_confirm.PerformClick()
                                                              hold(mt.btn_confirm)   ' the sale then ends in the dialog's own loop, as on the screen
                                                          End Sub), "the till takes no input after the sale")
        Next
        Assert.Equal(2, query("epos-db.mdb", "SELECT * FROM transactions").Rows.Count)
    End Sub

    <Fact>
    Public Sub Quick_cash_then_exact_cheque_covers_the_sale()
        sell("1040")
        pay()
        ' The quick-cash buttons add up in the value box: £20 + £5 = 25.00 against a £40 total.
        ' After OK, the change box shows -15, the amount still owed, and cash cannot be chosen
        ' again.
        tap(mt.btn_cash)
        tap(mt.btn_20pounds)
        tap(mt.btn_5pounds)
        Assert.Equal("25.00", mt.txt_value.Text)
        tap(mt.btn_ok)
        Assert.Equal(String.Format("{0:c}", -15), mt.txt_change.Text)
        Assert.False(mt.btn_cash.Enabled)
        tap(mt.btn_cheque)
        ' Exact cheque fills the remaining £15 and brings change to zero. The card buttons are
        ' then disabled because the total is covered. The saved payment string lists each tender
        ' in order, followed by the change.
        tap(mt.btn_exact)
        Assert.Equal(String.Format("{0:c}", 15), mt.lv_payments.Items(1).SubItems(1).Text)
        Assert.Equal(String.Format("{0:c}", 0), mt.txt_change.Text)
        Assert.False(mt.btn_credit_card.Enabled)
        complete()
        Assert.Equal("Cash=25.00,Cheque=15.00,Change=0.00", last_transaction()("transaction_payment_type"))
    End Sub

    <Theory>
    <InlineData("Credit Card", "surcharge_cards", 2, 0.8)>
    <InlineData("Debit Card", "surcharge_debitcards", 150, 0.5)>
    Public Sub Card_surcharge_percentage_or_flat_and_the_sale_completes(ByVal type As String, ByVal setting As String, ByVal value As Integer, ByVal surcharge As Decimal)
        ' The credit row sets a 2 percent surcharge, which on £40 is 0.80. The debit row sets 150
        ' and expects 0.50. Exact tendering includes the surcharge, so tendered is 40 + surcharge
        ' with zero change, and the same surcharge is saved as the transaction's charge value.
        exec("settings.mdb", "UPDATE settings SET " & setting & " = " & value)
        sell("1040")
        pay()
        If type = "Credit Card" Then tap(mt.btn_credit_card) Else tap(mt.btn_debit_card)
        Assert.True(mt.check_apply_surcharge.Checked)
        tap(mt.btn_exact)
        Assert.Equal(String.Format("{0:c}", surcharge), mt.lv_payments.Items(0).SubItems(2).Text)
        Assert.Equal(String.Format("{0:c}", 40 + surcharge), mt.txt_tendered.Text)
        Assert.Equal(String.Format("{0:c}", 0), mt.txt_change.Text)
        complete()
        Dim t = last_transaction()
        Assert.Equal(surcharge, CDec(t("transaction_charge_value")))
        Assert.StartsWith(type & "=" & (40 + surcharge).ToString("0.00"), CStr(t("transaction_payment_type")))
    End Sub

    <Fact>
    Public Sub Card_surcharge_counts_the_cashback()
        ' With cashback on, the surcharge is taken on the card amount plus cashback: 2 percent of
        ' (£10 + £10) = 0.40.
        exec("settings.mdb", "UPDATE eft_settings SET cashback_enable = True")
        exec("settings.mdb", "UPDATE settings SET surcharge_cards = 2")
        sell("1010")
        pay()
        tap(mt.btn_credit_card)
        keys(mt, "10.00")
        mt.txt_cashback.Text = "10.00"
        tap(mt.btn_ok)
        Assert.Equal(String.Format("{0:c}", 0.4), mt.lv_payments.Items(0).SubItems(2).Text)   ' 2% of £10 plus £10 cashback
    End Sub

    <Fact>
    Public Sub Insufficient_funds_refused()
        ' £5 cash against a £10 sale is refused at confirm. The worker must not be left running,
        ' and no transaction row may be written.
        sell("1010")
        pay()
        tap(mt.btn_cash)
        tap(mt.btn_5pounds)
        tap(mt.btn_ok)
        mt.btn_confirm.PerformClick()
        Assert.Contains(closer.Texts, Function(x) x.StartsWith("Insufficient funds"))
        Assert.False(mt.TransactionWorker.IsBusy)
        Assert.Null(last_transaction())
    End Sub

    <Fact>
    Public Sub Card_only_change_must_equal_cashback()
        ' A £20 card payment on a £10 sale with no cashback is refused. Selecting the line turns
        ' Cancel into Delete, and CLR plus new amounts then replace the line with £10 plus £10
        ' cashback, so the £10 change equals the cashback and the sale completes.
        exec("settings.mdb", "UPDATE eft_settings SET cashback_enable = True")
        sell("1010")
        pay()
        tap(mt.btn_credit_card)
        keys(mt, "20.00")
        tap(mt.btn_ok)
        mt.btn_confirm.PerformClick()
        Assert.Contains(closer.Texts, Function(x) x.StartsWith("Change value is greater than cashback"))
        ' Edit the line: £10 plus £10 cashback
        mt.lv_payments.Items(0).Selected = True
        Assert.Equal("Delete", mt.btn_cancel.Text)
        tap(mt.btn_clr)
        keys(mt, "10.00")
        mt.txt_cashback.Text = "10.00"
        tap(mt.btn_ok)
        Assert.Equal(String.Format("{0:c}", 10), mt.txt_change.Text)
        complete()
        Assert.Equal("Credit Card=20.00,Change=10.00", last_transaction()("transaction_payment_type"))
    End Sub

    <Fact>
    Public Sub Account_credit_limit_and_blocked_account_refused_then_account_sale_on_ledger()
        ' Customer 1001 has a £50 limit and 1002 is blocked. Two T40 items make an £80 sale.
        ' Paying it all on 1001 exceeds the limit, and any amount on 1002 is refused; neither adds
        ' a payment line.
        add_customer(1001, 50, False)
        add_customer(1002, 0, True)
        sell("1040", "1040")
        pay()
        tap(mt.btn_account)
        mt.txt_acc_id.Text = "1001"
        ' Focusing the box first means tap's focus on OK takes focus away from it, as a user
        ' leaving the box would.
        mt.txt_acc_id.Focus()
        tap(mt.btn_ok)
        Assert.Contains("Ann Smith", mt.lab_account_name.Text)
        tap(mt.btn_exact)
        Assert.Contains(closer.Texts, Function(x) x.StartsWith("This transaction would exceed this customers credit limit"))
        Assert.Equal(0, mt.lv_payments.Items.Count)
        mt.txt_acc_id.Text = "1002"
        mt.txt_acc_id.Focus()
        tap(mt.btn_ok)
        tap(mt.btn_exact)
        Assert.Contains(closer.Texts, Function(x) x.Contains("account has been blocked"))
        Assert.Equal(0, mt.lv_payments.Items.Count)
        ' Within the limit: £40 on account, £40 cash
        mt.txt_acc_id.Text = "1001"
        mt.txt_acc_id.Focus()
        tap(mt.btn_ok)
        ' CLR clears the exact amount so that only £40 goes on account, within the £50 limit.
        ' Exact cash covers the other £40, and the ledger gets one row with a balance of 40.
        tap(mt.btn_clr)
        keys(mt, "40.00")
        tap(mt.btn_ok)
        tap(mt.btn_cash)
        tap(mt.btn_exact)
        complete()
        Dim ledger = query("epos-db.mdb", "SELECT * FROM accounts WHERE customer_acc_number = 1001")
        Assert.Equal(1, ledger.Rows.Count)
        Assert.Equal(40D, CDec(ledger.Rows(0)("customer_balance")))
        Assert.Contains("Account=40.00", CStr(last_transaction()("transaction_payment_type")))
    End Sub

    ' The account picked in the lookup from the payment screen comes back to it, which takes input
    ' again, and the sale goes on that account.
    <Fact>
    Public Sub Account_looked_up_from_the_payment_screen_takes_the_sale()
        add_customer(1001, 100, False)
        sell("1040")
        pay()
        tap(mt.btn_account)
        Dim save_shown As Boolean = True
        ' The lookup opens as a dialog owned by the payment screen. The callback records whether
        ' Save is shown, picks the first customer and exits. EndsAndFreesOwner then checks that
        ' the payment screen accepts input again.
        Assert.True(EndsAndFreesOwner(Of accounts)(mt, Sub() mt.btn_account_lookup.PerformClick(), Sub(f)
                                                                                                     save_shown = f.btn_save.Visible
                                                                                                     f.lv_individual.Items(0).Selected = True
                                                                                                     f.btn_exit.PerformClick()
                                                                                                 End Sub), "the payment screen takes no input after the lookup")
        Assert.False(save_shown)
        Assert.Equal("1001", mt.txt_acc_id.Text)
        tap(mt.btn_ok)
        tap(mt.btn_exact)
        complete()
        Assert.Equal(40D, CDec(query("epos-db.mdb", "SELECT customer_balance FROM accounts WHERE customer_acc_number = 1001").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub Account_payment_credits_the_customers_account()
        add_customer(1001, 0, False)
        ' The sale-mode button is enabled by hand and pressed three times to reach account
        ' payment; a single press gives Return, as the refund test shows. In this mode the payment
        ' screen opens with the account type already chosen.
        till.btn_sale_mode.Enabled = True
        For i = 1 To 3
            till.btn_sale_mode.PerformClick()
        Next
        Assert.Equal("Acc Payment", till.lab_mode.Text)
        pay()
        Assert.Equal("Account", mt.txt_type.Text)
        mt.txt_acc_id.Text = "1001"
        tap(mt.btn_ok)
        ' The keyed £25 becomes the total to pay. Once paid in cash, it is saved on the ledger as
        ' an ACC CREDIT of -25.
        keys(mt, "25.00")
        tap(mt.btn_ok)
        Assert.Equal(String.Format("{0:c}", 25), mt.txt_total.Text)
        tap(mt.btn_cash)
        tap(mt.btn_exact)
        complete()
        Dim ledger = query("epos-db.mdb", "SELECT * FROM accounts WHERE customer_acc_number = 1001")
        Assert.Equal("ACC CREDIT", ledger.Rows(0)("transaction_type"))
        Assert.Equal(-25D, CDec(ledger.Rows(0)("transaction_value")))
    End Sub

    <Fact>
    Public Sub Refund_pays_out_negative_cash()
        till.btn_sale_mode.Enabled = True
        ' One press puts the till in Return mode, so the £10 item totals -10. Exact cash pays out
        ' -10, and the screen reports the refund as covered.
        till.btn_sale_mode.PerformClick()
        Assert.Equal("Return", till.lab_mode.Text)
        sell("1010")
        pay()
        Assert.Equal(String.Format("{0:c}", -10), mt.txt_total.Text)
        tap(mt.btn_cash)
        tap(mt.btn_exact)
        Assert.Equal(String.Format("{0:c}", -10), mt.txt_tendered.Text)
        Assert.Contains("refund total has now been covered", mt.lab_instructions.Text)
        complete()
        Assert.StartsWith("Cash=-10.00", CStr(last_transaction()("transaction_payment_type")))
    End Sub

    <Fact>
    Public Sub Chip_and_pin_sale_saves_both_card_receipts()
        ' EFT needs the slip printer set up before the payment screen opens, and the status label
        ' shows the EFT system ready. Completing a debit sale writes customer and merchant receipt
        ' files to the Working folder.
        chip_and_pin()
        sell("1010")
        pay()
        Assert.Equal("EFT System Ready...", mt.lab_systems_status.Text)
        tap(mt.btn_debit_card)
        tap(mt.btn_exact)
        complete()
        Dim customer = File.ReadAllText(Path.Combine(inst.Dir, "Working", "customer_receipt.txt"))
        Assert.StartsWith("CUSTOMER RECEIPT", customer)
        Assert.Contains(String.Format("{0:c}", 10), customer)
        Assert.StartsWith("MERCHANT RECEIPT", File.ReadAllText(Path.Combine(inst.Dir, "Working", "merchant_receipt.txt")))
        Assert.StartsWith("Debit Card=10.00", CStr(last_transaction()("transaction_payment_type")))
    End Sub

    <Fact>
    Public Sub Declined_card_voids_the_sale_and_leaves_it_open_for_another_tender()
        chip_and_pin()
        sell("1010")
        pay()
        tap(mt.btn_credit_card)
        tap(mt.btn_exact)
        ' The declined result is set only after the tender line exists, so it applies to the
        ' confirm that follows. Dispose clears it again.
        EFTSystem.NextResult = "DECLINED"
        mt.btn_confirm.PerformClick()
        ' Waits until Reject is enabled and the worker is idle. The further 300 ms lets the status
        ' label update before it is read.
        pump(Function() mt.btn_reject.Enabled And Not mt.TransactionWorker.IsBusy)
        wait(300)
        Assert.Equal("Card transaction declined!", mt.lab_systems_status.Text)
        ' A declined card still writes a VOID transaction, and the payment screen stays open.
        ' Deleting the card line and paying cash then saves a new, later transaction.
        Assert.Equal("VOID", last_transaction()("transaction_payment_type"))
        Assert.False(mt.IsDisposed)
        ' delete the card line and pay cash instead
        mt.lv_payments.Items(0).Selected = True
        tap(mt.btn_cancel)
        Assert.Equal(0, mt.lv_payments.Items.Count)
        tap(mt.btn_cash)
        tap(mt.btn_exact)
        complete()
        Assert.StartsWith("Cash=10.00", CStr(last_transaction()("transaction_payment_type")))
    End Sub

    <Fact>
    Public Sub Reject_returns_to_the_sale_with_a_fresh_payment_screen()
        sell("1010")
        pay()
        tap(mt.btn_cash)
        tap(mt.btn_exact)
        ' Reject closes the screen without writing anything and leaves the sale's line in
        ' checkout. The next read of the default instance gives a new form, because the disposed
        ' one is replaced on access.
        mt.btn_reject.PerformClick()
        Assert.True(mt.IsDisposed)
        Assert.Null(last_transaction())
        Assert.Equal(1, terminal_screen.checkout.Rows.Count)
        Assert.NotSame(mt, DalvoRia.My.MyProject.Forms.MultiTender)
    End Sub

    <Fact>
    Public Sub Receipt_choice_follows_the_receipt_type_setting()
        ' Single receipt types come back without showing anything: 0 gives slip, 1 gives A4, and
        ' an unknown 9 gives Invalid_Type. With email disabled, 4 comes back as A4.
        Using d As New ReceiptSelectionDialog
            Assert.Equal(ReceiptSelectionDialog.ReceiptType.Receipt_Slip, d.ShowReceiptDialog(0))
            Assert.Equal(ReceiptSelectionDialog.ReceiptType.Receipt_A4, d.ShowReceiptDialog(1))
            Assert.Equal(ReceiptSelectionDialog.ReceiptType.Invalid_Type, d.ShowReceiptDialog(9))
            d.EmailDisable = True
            Assert.Equal(ReceiptSelectionDialog.ReceiptType.Receipt_A4, d.ShowReceiptDialog(4))
        End Using
        ' Several types: asked on the owner's thread, from a worker
        Dim owner As New Form
        owner.Show()
        Dim dialog As New ReceiptSelectionDialog With {.Owner = owner}
        Dim result As ReceiptSelectionDialog.ReceiptType
        ' The UI-thread timer answers the dialog once it is visible by entering an address and
        ' pressing email. Meanwhile, type 5 is asked from a worker thread, and pump keeps the
        ' owner's message loop running until that thread ends.
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    If Not dialog.Visible Then Exit Sub
                                    answer.Stop()
                                    dialog.txt_email.Text = "ann@example.com"
                                    dialog.btn_email.PerformClick()
                                End Sub
        answer.Start()
        Dim worker As New Threading.Thread(Sub() result = dialog.ShowReceiptDialog(5))
        worker.Start()
        pump(Function() Not worker.IsAlive)
        answer.Dispose()
        Assert.Equal(ReceiptSelectionDialog.ReceiptType.Receipt_Email, result)
        Assert.Equal("ann@example.com", dialog.EmailAddress)
        dialog.Dispose()
        owner.Dispose()
    End Sub

    <Fact>
    Public Sub Chip_and_pin_settings_refuse_enabling_without_slip_printer_then_save()
        ' The first save, with no slip printer set in the loaded settings, is refused and leaves
        ' eft_enable false in the file. Setting rs232_enable in the loaded row lets the second
        ' save write both the flag and the terminal IP. The file is read after the form is
        ' disposed.
        Using f As New chip_pin_settings
            f.Show()
            f.check_enable.Checked = True
            f.txt_ip.Text = "127.0.0.1"
            f.btn_save.PerformClick()
            Assert.Contains(closer.Texts, Function(x) x.StartsWith("A slip receipt printer must be installed"))
            Assert.False(CBool(query("settings.mdb", "SELECT eft_enable FROM eft_settings").Rows(0)(0)))
            terminal_screen.ds.Tables("settings").Rows(0)("rs232_enable") = True
            f.check_enable.Checked = True
            f.btn_save.PerformClick()
        End Using
        Dim row = query("settings.mdb", "SELECT * FROM eft_settings").Rows(0)
        Assert.True(CBool(row("eft_enable")))
        Assert.Equal("127.0.0.1", row("terminal_ip"))
    End Sub

    <Fact>
    Public Sub Receipt_type_and_margins_form()
        ' Starting from 0, choosing A4 plus email gives 5. The left margin typed as "12.5" is
        ' saved as 125, ten times the entered value.
        Using f As New receipt_type_selector With {.ReceiptTypeNumeric = 0}
            f.Show()
            f.check_a4.Checked = True
            f.check_email.Checked = True
            f.txt_left.Text = "12.5"
            f.btn_save.PerformClick()
            Assert.Equal(5, f.ReceiptTypeNumeric)
        End Using
        Assert.Equal(125, CInt(DalvoRia.My.Settings.accounts_margin_left))
    End Sub

    <Fact>
    Public Sub Z_report_totals_the_sales_since_the_last_Z_then_commits_the_counted_float()
        ' The first Z only anchors the period at the last transaction.
        sell("1010")
        pay()
        tap(mt.btn_cash)
        tap(mt.btn_exact)
        complete()
        Using first As New CashUp   ' as the till's Z button opens it
            first.ShowDialog()
        End Using
        Assert.Contains(closer.Texts, Function(x) x.StartsWith("This is the first time you have attempted to run a Z report"))
        ' The period: £50 cash for £40 (change £10); £50 by £20 cheque and £30 debit card.
        sell("1040")
        pay()
        tap(mt.btn_cash)
        keys(mt, "50.00")
        tap(mt.btn_ok)
        complete()
        sell("1010", "1040")
        pay()
        tap(mt.btn_cheque)
        keys(mt, "20.00")
        tap(mt.btn_ok)
        tap(mt.btn_debit_card)
        tap(mt.btn_exact)
        complete()
        Dim last_id = CInt(last_transaction()("transaction_id"))
        exec("settings.mdb", "UPDATE settings SET rs232_enable = True")
        Dim z As New CashUp
        z.Show()
        ' The counted amounts are typed only once Submit has become enabled.
        pump(Function() z.btn_submit.Enabled)
        ' Counted against expected: cash 39 vs 40 is 1.00 DOWN, cheques 20 vs 20 is 0.00, and
        ' cards "1,030" is read as 1030 vs 30, so 1000.00 UP. The expected total is 40 + 20 + 30 =
        ' 90, and with a float of 0.00 all 39 counted cash is to be removed.
        z.txt_actual_cash.Text = "39"
        z.txt_actual_cheques.Text = "20"
        z.txt_actual_cards.Text = "1,030"   ' a thousands separator
        z.btn_submit.PerformClick()
        Assert.Equal("40.00", z.txt_expected_cash.Text)
        Assert.Equal("1.00 DOWN", z.txt_error_cash.Text)
        Assert.Equal("0.00", z.txt_error_cheques.Text)
        Assert.Equal("1030.00", z.txt_actual_cards.Text)
        Assert.Equal("1000.00 UP", z.txt_error_cards.Text)
        Assert.Equal("90.00", z.txt_total_expected.Text)
        Assert.Equal("39.00", z.txt_required_removal.Text)   ' fixed float 0.00
        z.btn_print.PerformClick()   ' no port is open: the receipt file is written, the send fails
        Dim receipt = File.ReadAllLines(Path.Combine(inst.Dir, "Working", "cashup_receipt.txt"))
        ' Each expected line is the label right-aligned to 22 characters and the amount to 10. VAT
        ' at 20 percent within the £90 inclusive goods is 90 / 6 = 15. The count is 2 because the
        ' first-Z sale lies outside the period.
        For Each line In {"Total Goods @ 20.0%: |90.00", "Total VAT @ 20.0%: |15.00", "Total Cash: |40.00", "Total Cheques: |20.00", "Total Cards: |30.00", "Total On Accounts: |0.00"}
            Assert.Contains(String.Format("{0,22}{1,10}", line.Split("|"c)(0), line.Split("|"c)(1)), receipt)
        Next
        Assert.Contains("     Txn Count: 2", receipt)
        ' Closing without printing the Z receipt shows a warning, but still closes the form and
        ' commits the Z. z_id becomes 1, the last transaction id is recorded and the float resets
        ' to 0, logged as a Z RESET movement of -39.
        z.btn_close.PerformClick()
        Assert.Contains(closer.Texts, Function(x) x.StartsWith("You have not yet printed a Z receipt"))
        Assert.True(z.IsDisposed)
        Dim settings = query("settings.mdb", "SELECT z_id, z_last_trans_id, float_value FROM settings").Rows(0)
        Assert.Equal({1, last_id, 0}, {CInt(settings(0)), CInt(settings(1)), CInt(settings(2))})
        Dim movement = query("settings.mdb", "SELECT * FROM terminal_float ORDER BY movement_id DESC").Rows(0)
        Assert.StartsWith("Z RESET >> ", CStr(movement("movement_text")))
        Assert.Equal(-39D, CDec(movement("movement_value")))
    End Sub
End Class
