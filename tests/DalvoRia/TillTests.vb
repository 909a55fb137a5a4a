Imports System.Reflection
Imports DalvoRia

' The till's sale jobs, through the handlers of the running till (the default instance,
' started as StartTests does). The licence stays unset by the start; a test that sells sets the
' licence result itself (checks1..4) and, with login off, enables the input as Load's gate would.
Public Class TillTests
    Implements IDisposable

    ''' <summary>
    ''' Install folder that holds the databases and the Working files, such as receipt.txt. Dispose
    ''' releases it last.
    ''' </summary>
    Private ReadOnly inst As New InstallFolder
    ''' <summary>
    ''' Collects message box texts in Texts. Its Replies queue gives the answer to the next question
    ''' box, as in the age check.
    ''' </summary>
    Private ReadOnly closer As New MsgBoxCloser
    Private till As terminal_screen
    Private ReadOnly asm As Assembly = GetType(terminal_screen).Assembly

    ''' <summary>
    ''' Copies the blank databases and resets every shared till value a test changes: checkout,
    ''' DataSet, db_sync's private DataSet, logged_in (-1 for nobody), the global discount,
    ''' erase_xml and the age-check list. A previous test's state cannot leak into the next.
    ''' </summary>
    Public Sub New()
        Dim blanks = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "DB_BLANK")
        For Each f In {"settings.mdb", "epos-db.mdb"}
            File.Copy(Path.Combine(blanks, f), Path.Combine(inst.Dir, "Database", "DB_BLANK", f))
        Next
        terminal_screen.checkout = New DataTable
        terminal_screen.ds = New DataSet
        GetType(db_sync).GetField("ds", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New DataSet)
        terminal_screen.logged_in = -1
        terminal_screen.global_discount = 0
        terminal_screen.erase_xml = False
        terminal_screen.AgeCheckItems.Clear()
        ' A one-shot on_form timer cancels the licence popup while Show runs, and is disposed once
        ' Show returns.
        Using t = on_form(Of registration_popup)(Sub(f) f.Cancel_Button.PerformClick())
            till = DalvoRia.My.MyProject.Forms.terminal_screen
            till.Show()
        End Using
        ' Device, display, drawer and login-screen options are switched off in the loaded settings
        ' only, so no test talks to hardware unless it turns an option on. stock_prompt is then
        ' turned back on and the login timeout set to 0.
        For Each s In {"stock_prompt", "long_discounts_enable", "till_vat_inclusive", "display_enable", "rs232_enable", "opos_printer_enable", "opos_display_enable", "opos_drawer_enable", "cash_drawer_enable", "cash_drawer_monitor", "hidden_drawer_disable", "auto_login_screen", "autocut_enable", "shutdown_disable"}
            setting(s) = False
        Next
        setting("stock_prompt") = True
        setting("login_timeout") = 0
    End Sub

    ''' <summary>
    ''' Writes the first row of the loaded settings table only. The settings file is left unchanged.
    ''' </summary>
    Private WriteOnly Property setting(ByVal name As String) As Object
        Set(ByVal value As Object)
            terminal_screen.ds.Tables("settings").Rows(0)(name) = value
        End Set
    End Property

    ' A timer that acts on the first visible form of type T (a modal dialog of the till), or on
    ' every one when again is set.
    Private Function on_form(Of T As Form)(ByVal act As Action(Of T), Optional ByVal again As Boolean = False) As Threading.Timer
        ' done is captured by the timer callback. Once it is set (when again is False), later
        ' ticks return at once, so act runs a single time. With again set, every tick posts act
        ' while a matching form stays visible. The first tick comes at 300 ms and then every 200
        ' ms, and the caller must dispose the timer, usually through Using, to stop it.
        Dim done As Boolean
        Return New Threading.Timer(Sub(state)
                                       If done Then Exit Sub
                                       Try
                                           For Each f In Application.OpenForms.OfType(Of T).ToList
                                               If f.Visible AndAlso f.IsHandleCreated Then
                                                   done = Not again
                                                   ' act is posted to the form's own UI thread with
                                                   ' BeginInvoke. Only the first visible match is
                                                   ' handled per tick, because of the Exit For.
                                                   f.BeginInvoke(New MethodInvoker(Sub()
                                                                                       Try
                                                                                           act(f)
                                                                                       Catch ex As Exception
                                                                                           Console.WriteLine("on_form: " & ex.ToString)   ' shows why a dialog stays open
                                                                                       End Try
                                                                                   End Sub))
                                                   Exit For
                                               End If
                                           Next
                                       Catch ex As InvalidOperationException   ' the list changed while read
                                       End Try
                                   End Sub, Nothing, 300, 200)
    End Function

    ''' <summary>
    ''' Fills the AuthDialog's input and presses OK. The tests use it both for passwords and for a
    ''' stock code typed into the search.
    ''' </summary>
    Private Function answer_auth(ByVal text As String) As Threading.Timer
        Return on_form(Of AuthDialog)(Sub(d)
                                          d.txt_input.Text = text
                                          d.OK_Button.PerformClick()
                                      End Sub)
    End Function

    ''' <summary>
    ''' Answers the till's keypad with a value such as "3" or "2.50" and presses OK.
    ''' </summary>
    Private Function answer_keypad(ByVal text As String) As Threading.Timer
        Return on_form(Of keypad)(Sub(k)
                                      k.txt_screen.Text = text
                                      k.btn_ok.PerformClick()
                                  End Sub)
    End Function

    ' Runs a handler of the till as its control's event would.
    Private Sub fire(ByVal handler As String, Optional ByVal sender As Object = Nothing, Optional ByVal e As EventArgs = Nothing)
        ' Handlers are found by name, whether public or private. sender defaults to Nothing and e
        ' to EventArgs.Empty, unless the caller passes, for example, a KeyPressEventArgs.
        GetType(terminal_screen).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(till, {sender, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>
    ''' Sets the four private checks fields of the running till to True.
    ''' </summary>
    Private Sub licence()
        For Each f In {"checks1", "checks2", "checks3", "checks4"}
            GetType(terminal_screen).GetField(f, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(till, True)
        Next
    End Sub

    ' Licensed with login off: the state Load's gate unlocks.
    Private Sub unlock()
        licence()
        setting("login_disable") = True
        till.txt_input.Enabled = True
    End Sub

    ' A row with every column filled as admin fills a new one: "-1", -1, False.
    Private Function new_row(ByVal table As String) As DataRow
        ' Each non-AutoIncrement column gets a placeholder by type: "-1" for String or Object,
        ' False for Boolean, Now for DateTime, and -1 for anything else. If the column rejects
        ' that value with ArgumentException, it gets 0 instead. AutoIncrement columns are left for
        ' the table to number.
        Dim r = terminal_screen.ds.Tables(table).NewRow
        For Each c As DataColumn In r.Table.Columns
            If c.AutoIncrement Then Continue For
            Try
                If c.DataType Is GetType(String) Or c.DataType Is GetType(Object) Then
                    r(c) = "-1"
                ElseIf c.DataType Is GetType(Boolean) Then
                    r(c) = False
                ElseIf c.DataType Is GetType(DateTime) Then
                    r(c) = Now
                Else
                    r(c) = -1
                End If
            Catch ex As ArgumentException
                r(c) = 0
            End Try
        Next
        Return r
    End Function

    ''' <summary>
    ''' The item is added to the loaded stock table only, not the database file, with 20 percent tax
    ''' and cost 0.50. The returned row lets a test set box codes, promotions or flags afterwards.
    ''' </summary>
    Private Function add_item(ByVal code As String, ByVal barcode As String, ByVal retail As Decimal) As DataRow
        Dim r = new_row("stock")
        r("item_id") = code : r("item_barcode") = barcode : r("item_description") = "Item " & code
        r("item_retail") = retail : r("item_tax_rate") = 20 : r("item_cost_incvat") = 0.5D
        terminal_screen.ds.Tables("stock").Rows.Add(r)
        Return r
    End Function

    ' A user saved to the users table (so that the till can write the user's parked sale).
    Private Sub add_user(ByVal id As Integer, ByVal name As String, ByVal password As String, ByVal level As Integer)
        Dim r = new_row("users")
        r("user_id") = id : r("user_display_name") = name : r("user_level") = level
        ' The password is stored as Base64 of its ASCII bytes, so "1234" becomes "MTIzNA==".
        r("user_password") = Convert.ToBase64String(Text.Encoding.ASCII.GetBytes(password))
        r("part_save_xml") = DBNull.Value
        terminal_screen.ds.Tables("users").Rows.Add(r)
        ' Creating the command builder attaches it to da_users, which lets Update generate the
        ' INSERT that saves the new row to the database.
        Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbCommandBuilder"), terminal_screen.da_users)
        terminal_screen.da_users.Update(terminal_screen.ds, "users")
    End Sub

    Private Sub scan(ByVal code As String)
        till.txt_input.Text = code
        ' Runs the input box's key handler with Enter (character 13), as a scanner that sends
        ' Enter would.
        fire("txt_input_KeyPress", till.txt_input, New KeyPressEventArgs(ChrW(13)))
    End Sub

    Private Function line(ByVal code As String) As DataRow
        ' Finds the checkout row by its code. SingleOrDefault gives Nothing when there is none and
        ' throws if the code appears on two lines, so merged scans are also checked.
        Return terminal_screen.checkout.Select("code = '" & code & "'").SingleOrDefault
    End Function

    Private Sub select_line(ByVal code As String)
        ' Both the shared SelectedCheckoutRow and the ListView selection are set. The list item is
        ' matched by a Tag equal to the line's id as text.
        terminal_screen.SelectedCheckoutRow = line(code)
        till.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Tag = line(code)("id").ToString).Selected = True
    End Sub

    Private Function serial(ByVal name As String) As String
        ' SERIAL_STUB_DIR must name the serial stub's folder, and an unset or empty value fails
        ' the test here. Files in that folder carry what the till's ports sent.
        Dim dir = Environment.GetEnvironmentVariable("SERIAL_STUB_DIR")
        Assert.False(String.IsNullOrEmpty(dir), "stubs/serial/service.sh is not started")
        Return Path.Combine(dir, name)
    End Function

    ''' <summary>
    ''' Tries up to 60 times at 100 ms intervals, about 6 seconds, pumping messages between tries.
    ''' It returns False rather than asserting, so callers assert the result.
    ''' </summary>
    Private Function wait_for(ByVal test As Func(Of Boolean)) As Boolean
        For i = 1 To 60
            If test() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    <Fact>
    Public Sub Scan_AddsLine_RepeatedItemMerges_ScanTimerReadsWithoutEnter()
        unlock()
        add_item("A1", "5000", 1.5D)
        ' Two scans of the same code merge into one line with quantity 2, totalling 1.5 x 2 = 3.
        ' Text left in the box without Enter starts the scan timer, whose tick scans it as a third
        ' unit.
        scan("5000")
        scan("5000")
        Assert.Equal(1, terminal_screen.checkout.Rows.Count)
        Assert.Equal(2D, line("A1")("quantity"))
        Assert.Equal(3D, terminal_screen.trans_total)
        till.txt_input.Text = "5000"   ' a scanner with no Enter: the scan timer reads it
        Assert.True(till.timer_scan.Enabled)
        fire("timer_scan_Tick")
        Assert.Equal(3D, line("A1")("quantity"))
    End Sub

    <Fact>
    Public Sub BoxCode_SellsTheBoxQuantity()
        unlock()
        Dim item = add_item("B1", "6000", 2D)
        item("item_box_code") = "6099" : item("item_box_quantity") = 12
        ' Scanning the box code sells item_box_quantity units of the item: 12 x £2 = £24.
        scan("6099")
        Assert.Equal(12D, line("B1")("quantity"))
        Assert.Equal(24D, terminal_screen.trans_total)
    End Sub

    <Fact>
    Public Sub ThreeForTwo_ReturnsOfThreeUngroupedItems_NoFreeItem()
        unlock()
        For Each code In {"M1", "M2", "M3"}
            ' new_row leaves each item's promo group at -1. The test expects three £3 returns to
            ' total -9, with no unit given free.
            add_item(code, "91" & code.Substring(1), 3D)("item_promo_type") = "Three For Two"   ' promo group -1
        Next
        fire("btn_return_Click") : fire("btn_return_Click")   ' Sale -> Single Return -> Multi Return
        scan("911") : scan("912") : scan("913")
        Assert.Equal(-9D, terminal_screen.trans_total)
    End Sub

    <Fact>
    Public Sub AgeCheck_Refused_NoLine_Accepted_AskedOnce()
        unlock()
        Dim item = add_item("C1", "7000", 5D)
        item("required_age") = 18
        ' The first question is answered No and no line is added. The second is answered Yes, and
        ' the third scan asks nothing, so exactly two age messages are shown.
        closer.Replies.Enqueue(DialogResult.No)
        scan("7000")
        Assert.Equal(0, terminal_screen.checkout.Rows.Count)
        closer.Replies.Enqueue(DialogResult.Yes)
        scan("7000")
        scan("7000")
        Assert.Equal(2D, line("C1")("quantity"))
        Assert.Equal(2, closer.Texts.Where(Function(t) t.Contains("minimum age requirement of 18")).Count)
    End Sub

    <Fact>
    Public Sub RefundAuthorisation_AdminPassword_ReturnsTheItem()
        unlock()
        add_user(1, "Boss", "9999", 1)
        Dim item = add_item("D1", "8000", 4D)
        item("refund_auth") = True
        fire("btn_return_Click")   ' Sale -> Single Return
        ' The wrong admin password refuses the refund item and adds no line.
        Using answer_auth("wrong")
            scan("8000")
        End Using
        Assert.Equal(0, terminal_screen.checkout.Rows.Count)
        Assert.Contains("Admin user password not correct!", closer.Texts)
        ' After four more presses, the mode sells the item as a return of one: quantity -1 and
        ' total -4.
        fire("btn_return_Click") : fire("btn_return_Click") : fire("btn_return_Click") : fire("btn_return_Click")
        Using answer_auth("9999")
            scan("8000")
        End Using
        Assert.Equal(-1D, line("D1")("quantity"))
        Assert.Equal(-4D, terminal_screen.trans_total)
    End Sub

    <Fact>
    Public Sub UnknownCode_StockNotFound_AdminOffersToAdd()
        unlock()
        Dim shown_admin_option As Boolean
        ' The dialog's callback records whether its add button is visible, then closes it. The
        ' till's code box then reads "Stock Item Not Found" with no line added.
        Using on_form(Of stock_not_found_dialog)(Sub(d)
                                                     shown_admin_option = d.btn_add.Visible
                                                     d.btn_close.PerformClick()
                                                 End Sub)
            scan("123456")
        End Using
        Assert.True(shown_admin_option)
        Assert.Equal("Stock Item Not Found", till.txt_code.Text)
        Assert.Equal(0, terminal_screen.checkout.Rows.Count)
    End Sub

    <Fact>
    Public Sub UDKey_ItemPicker_SellsTheChosenItem_EmptyKeySaysSo()
        unlock()
        ' The key set id comes from the combo when it has a selection, otherwise from the settings
        ' row. The item's udkey is that id followed by ".3.1.0", and ud_items is refreshed so the
        ' till sees it.
        Dim set_id = If(till.cb_ud_set.SelectedIndex > -1, till.cb_ud_set.SelectedValue, terminal_screen.ds.Tables("settings").Rows(0)("ud_set"))
        Dim item = add_item("E1", "9000", 1D)
        item("item_udkey") = set_id & ".3.1.0"
        terminal_screen.ud_items = terminal_screen.ds.Tables("stock").Select("item_udkey <> '-1'")
        Dim picked As String = Nothing
        Assert.True(EndsAndFreesOwner(Of item_select)(till, Sub() fire("btn_ud_Click", till.btn_ud3), Sub(f)
                                                                                                       ' The picker's button for E1 is found by its Tag.
                                                                                                       ' Cancel is pressed only if clicking the button did
                                                                                                       ' not already close the picker. Key 4 has no items
                                                                                                       ' and reports an empty group.
                                                                                                       Dim b = f.Controls.OfType(Of Button).First(Function(x) "E1".Equals(x.Tag))
                                                                                                       picked = b.Text
                                                                                                       b.PerformClick()
                                                                                                       If Not f.IsDisposed Then f.btn_cancel.PerformClick()
                                                                                                   End Sub), "the till takes no input after the item list")
        Assert.Equal("Item E1", picked)
        Assert.Equal(1D, line("E1")("quantity"))
        fire("btn_ud_Click", till.btn_ud4)
        Assert.Contains(closer.Texts, Function(t) t.StartsWith("The selected key group is empty."))
    End Sub

    <Fact>
    Public Sub StockSearch_ByCode_SellsTheItem()
        unlock()
        add_item("F1", "1111", 3D)
        Using answer_auth("F1")
            fire("btn_manual_Click")
        End Using
        Assert.Equal(1D, line("F1")("quantity"))
    End Sub

    <Fact>
    Public Sub NextQuantity_AmendPrice_AmendQuantity()
        unlock()
        add_item("G1", "2222", 1D)
        ' The keypad answer 3 sets the quantity for the next scan. The price is then changed to
        ' 2.50 and the quantity to 4, giving 2.5 x 4 = 10.
        Using answer_keypad("3")
            fire("btn_nextquan_Click")
        End Using
        scan("2222")
        Assert.Equal(3D, line("G1")("quantity"))
        select_line("G1")
        Using answer_keypad("2.50")
            fire("btn_amend_price_Click")
        End Using
        select_line("G1")
        Using answer_keypad("4")
            fire("btn_amend_quantity_Click")
        End Using
        Assert.Equal(2.5D, CDec(line("G1")("retail")))
        Assert.Equal(10D, terminal_screen.trans_total)
    End Sub

    <Fact>
    Public Sub Discounts_LineAndGlobal_ApplyAndCancel()
        unlock()
        setting("long_discounts_enable") = True
        add_item("H1", "3333", 10D)
        add_item("H2", "4444", 20D)
        scan("3333") : scan("4444")
        select_line("H1")
        ' A 50 percent line discount on H1 makes 5 + 20 = 25. With no line selected, 10 percent
        ' applies globally, giving 5 + 18 = 23, since H1 keeps its own 50 percent. Cancelling the
        ' global discount returns 25, and cancelling the line discount returns 30.
        Using answer_keypad("50")
            fire("btn_discount_Click")
        End Using
        Assert.Equal(25D, terminal_screen.trans_total)          ' 5 + 20
        Using answer_keypad("10")
            fire("btn_discount_Click")                           ' nothing selected: global 10%
        End Using
        Assert.Equal(10D, terminal_screen.global_discount)
        Assert.Equal(23D, terminal_screen.trans_total)          ' 5 + 18: the line keeps its own 50%
        Assert.Equal("Cancel Global Discount", till.btn_discount.Text)
        fire("btn_discount_Click")
        Assert.Equal(25D, terminal_screen.trans_total)
        select_line("H1")
        fire("btn_discount_Click")                               ' cancels the line discount
        Assert.Equal(30D, terminal_screen.trans_total)
    End Sub

    <Fact>
    Public Sub Interrupt_ParksTheSale_RestoreBringsItBack_SilentOnEmptyBasket()
        unlock()
        add_item("I1", "5555", 2D)
        scan("5555")
        ' Parking empties the checkout and offers Restore. Restoring brings the line back, and the
        ' emptied Texts proves that no message box was shown.
        fire("btn_interrupt_Click")
        Assert.Equal(0, terminal_screen.checkout.Rows.Count)
        Assert.Equal("Restore Sale", till.btn_interrupt.Text)
        closer.Texts.Clear()
        fire("btn_interrupt_Click")
        Assert.Equal(1D, line("I1")("quantity"))
        Assert.Equal("Sale Interrupt", till.btn_interrupt.Text)
        Assert.Empty(closer.Texts)
    End Sub

    <Fact>
    Public Sub Login_Logout_Rights_InterruptedSaleKeptPerUser_IdleLogout()
        licence()
        setting("login_disable") = False
        ' A timeout of 5 gives the idle timer 5 x 60 x 1000 = 300000 ms. The level-0 user gets no
        ' admin button, and the level-1 user does.
        setting("login_timeout") = 5
        add_user(1, "Ann", "1234", 0)
        add_user(2, "Bob", "5678", 1)
        add_item("J1", "6666", 2D)
        Using answer_auth("1234")
            fire("btn_login_Click")
        End Using
        Assert.Equal(1, terminal_screen.logged_in)
        Assert.Equal("User: Ann", till.lab_user.Text)
        Assert.True(till.txt_input.Enabled)
        Assert.False(till.btn_admin.Enabled)
        Assert.True(till.Timer_timeout.Enabled)
        Assert.Equal(300000, till.Timer_timeout.Interval)
        scan("6666")
        ' Logging out saves user 1's basket as XML in that user's part_save_xml and empties the
        ' checkout.
        fire("btn_login_Click")                                  ' logout parks Ann's sale
        Assert.Equal(-1, terminal_screen.logged_in)
        Assert.False(till.txt_input.Enabled)
        Assert.Equal(0, terminal_screen.checkout.Rows.Count)
        Assert.Contains("J1", terminal_screen.ds.Tables("users").Select("user_id = 1")(0)("part_save_xml").ToString)

        Using answer_auth("5678")
            fire("lab_user_Click")
        End Using
        Assert.True(till.btn_admin.Enabled)
        Assert.Equal("Sale Interrupt", till.btn_interrupt.Text)  ' Bob has no parked sale
        fire("Timer_timeout_Tick")                               ' idle logout
        Assert.Equal(-1, terminal_screen.logged_in)

        ' Logging user 1 back in offers Restore Sale, and restoring brings back J1 and sets
        ' erase_xml.
        Using answer_auth("1234")
            fire("btn_login_Click")
        End Using
        Assert.Equal("Restore Sale", till.btn_interrupt.Text)
        fire("btn_interrupt_Click")
        Assert.Equal(1D, line("J1")("quantity"))
        Assert.True(terminal_screen.erase_xml)
    End Sub

    <Fact>
    Public Sub LockedTill_LoginDoesNotUnlock_LockedControlsDoNothing()
        ' Without the licence fields set, login and auto-login leave nobody logged in and open no
        ' password dialog. Interrupt, and then the drawer even with login off, do nothing, so no
        ' transactions table is created.
        setting("login_disable") = False
        setting("hidden_drawer_disable") = False
        add_user(1, "Ann", "1234", 1)
        fire("btn_login_Click")
        fire("lab_user_Click")
        fire("timer_auto_login_Tick")
        Assert.Equal(-1, terminal_screen.logged_in)
        Assert.False(till.txt_input.Enabled)
        Assert.False(till.btn_admin.Enabled)
        Assert.Contains(closer.Texts, Function(t) t.Contains("not licensed"))
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) TypeOf f Is AuthDialog)
        fire("btn_interrupt_Click")
        Assert.Equal("Sale Interrupt", till.btn_interrupt.Text)
        setting("login_disable") = True                         ' even with login off, no licence: no drawer
        setting("opos_drawer_enable") = True
        fire("txt_total_Click")
        Assert.False(terminal_screen.ds.Tables.Contains("transactions"))
    End Sub

    <Fact>
    Public Sub HiddenDrawer_SerialPrinter_OpensDrawer_WritesNoSale_StatusShowsOpen()
        unlock()
        setting("rs232_enable") = True : setting("cash_drawer_enable") = True : setting("printer_model") = "Epson TM-T88IV"
        get_printer_codes()
        Dim bin = serial("printer.bin")
        ' The file length is taken before the port opens, so only bytes written during the test
        ' are searched for the value 112.
        Dim before = If(File.Exists(bin), New FileInfo(bin).Length, 0)
        till.printer_port.PortName = serial("ttyPRN")
        till.printer_port.Open()
        Try
            fire("txt_total_Click")
            Assert.True(wait_for(Function() File.Exists(bin) AndAlso File.ReadAllBytes(bin).Skip(CInt(before)).ToArray.Contains(CByte(112))))
            ' Opening the drawer saves one NO SALE transaction in the loaded transactions table.
            Assert.Equal(1, terminal_screen.ds.Tables("transactions").Select("transaction_payment_type = 'NO SALE'").Length)
            ' Two monitor ticks 300 ms apart are needed before the drawer reads Open, both in
            ' DrawerStatus and on the label.
            fire("timer_printer_monitor_Tick")                   ' first tick: clears input, asks status
            Threading.Thread.Sleep(300)
            fire("timer_printer_monitor_Tick")
            Assert.Equal("Open", terminal_screen.DrawerStatus)
            Assert.Equal("Open", till.lab_drawer_status.Text)
        Finally
            till.printer_port.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LastReceipt_SlipToSerialPrinter()
        unlock()
        setting("rs232_enable") = True : setting("receipt_type") = 0
        ' With receipt type 0 (slip), reprinting sends the saved receipt.txt text to the printer
        ' port.
        File.WriteAllText(Path.Combine(inst.Dir, "Working", "receipt.txt"), "LAST RECEIPT 42")
        till.printer_port.PortName = serial("ttyPRN")
        till.printer_port.Open()
        Try
            fire("btn_last_print_Click")
            Assert.True(wait_for(Function() File.ReadAllText(serial("printer.bin")).Contains("LAST RECEIPT 42")))
        Finally
            till.printer_port.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CustomerDisplay_Serial_StandbyAndItem()
        unlock()
        setting("display_enable") = True : setting("standby_message") = "Welcome in"
        till.display_port.PortName = serial("ttyVFD")
        till.display_port.Open()
        Try
            add_item("K1", "7777", 1.25D)
            ' The scanned item's description reaches the display first. The display timer's tick
            ' then shows the standby message.
            scan("7777")
            Assert.True(wait_for(Function() File.ReadAllText(serial("display.bin")).Contains("Item K1")))
            fire("timer_display_Tick")
            Assert.True(wait_for(Function() File.ReadAllText(serial("display.bin")).Contains("Welcome in")))
        Finally
            till.display_port.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CompleteSale_OpensThePaymentScreen_UnpricedLineRefused()
        unlock()
        add_item("L1", "8888", 2D)
        scan("8888")
        Dim total, fault As String
        ' The outer timer reads the payment screen's total and closes it. The inner one, with
        ' again set, closes every error dialog and keeps its text, so fault staying Nothing shows
        ' that none appeared.
        Using on_form(Of MultiTender)(Sub(f)
                                          total = f.txt_total.Text
                                          f.Close()
                                      End Sub)
            Using on_form(Of exception_dialog)(Sub(f)
                                                   fault = f.ErrorText
                                                   f.Close()
                                               End Sub, True)
                fire("btn_complete_Click")
            End Using
        End Using
        Assert.Null(fault)
        Assert.NotNull(total)
        Dim unpriced = line("L1")
        ' A retail of -1 makes Complete refuse the sale with a prompt to enter a price.
        unpriced("retail") = -1
        fire("btn_complete_Click")
        Assert.Contains(closer.Texts, Function(t) t.StartsWith("Please enter a price"))
    End Sub

    <Fact>
    Public Sub About_And_Admin_Open()
        unlock()
        Dim about_shown, admin_shown As Boolean
        ' Each dialog is seen and closed by its on_form callback. The flags show that both the
        ' about and admin buttons opened their forms.
        Using on_form(Of AboutBox1)(Sub(f)
                                        about_shown = True
                                        f.Close()
                                    End Sub)
            fire("btn_about_Click")
        End Using
        Using on_form(Of admin_screen)(Sub(f)
                                           admin_shown = True
                                           f.Close()
                                       End Sub)
            fire("btn_admin_Click")
        End Using
        Assert.True(about_shown And admin_shown)
    End Sub

    <Fact>
    Public Sub Shutdown_RefusedWithABasket_ElseReleasesAndShutsDown()
        unlock()
        add_item("M1", "9999", 1D)
        scan("9999")
        fire("btn_shutdown_Click")
        Assert.Contains(closer.Texts, Function(t) t.StartsWith("Please complete or void"))
        Dim log = Path.Combine(inst.Dir, "shutdown.log")
        ' STUB_LOG names the file where the stub records the command it was asked to run.
        ' shut_down is called directly, since the button refuses while a line is in the basket.
        Environment.SetEnvironmentVariable("STUB_LOG", log)
        till.shut_down()
        Assert.True(wait_for(Function() File.Exists(log) AndAlso File.ReadAllText(log).Contains("shutdown -s -t 0")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' till is Nothing if construction failed before Show, so it is disposed only when set.
        If till IsNot Nothing Then till.Dispose()
        closer.Dispose()
        inst.Dispose()
    End Sub
End Class
