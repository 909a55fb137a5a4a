Imports System.Reflection
Imports DalvoRia

' The admin area: stock editor, extended data, key layout, delivery, purchase orders,
' customer accounts, custom fields and settings pages, each through its form's own handlers, on
' blank databases in a temporary install folder.
Public Class AdminTests
    Implements IDisposable

    ''' <summary>
    ''' Disposed last in Dispose, after the forms and both answerers.
    ''' </summary>
    Private ReadOnly folder As New InstallFolder
    ''' <summary>
    ''' Message boxes take their answers from Replies in order, and their texts collect in Texts,
    ''' which the tests search for the app's messages.
    ''' </summary>
    Private ReadOnly closer As New MsgBoxCloser
    Private ReadOnly inputs As New InputBoxAnswerer
    ''' <summary>
    ''' The project's default admin_screen instance, shown once in the constructor and shared by
    ''' every helper and test of this instance.
    ''' </summary>
    Private ReadOnly admin As admin_screen

    Public Sub New()
        ' The blank databases beside the test assembly; each file is copied both into the install
        ' folder's Database folder and into its DB_BLANK subfolder.
        Dim blank As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "DB_BLANK")
        For Each f In {"settings.mdb", "epos-db.mdb"}
            File.Copy(Path.Combine(blank, f), Path.Combine(folder.Dir, "Database", f))
            File.Copy(Path.Combine(blank, f), Path.Combine(folder.Dir, "Database", "DB_BLANK", f))
        Next
        ' Every path the till builds starts from this folder; web sync is turned off and
        ' label_buffer, a shared field, is emptied so the delivery test counts only its own
        ' labels.
        terminal_screen.path = folder.Dir
        terminal_screen.web_sync_enable = False
        terminal_screen.logged_in = -1
        terminal_screen.label_buffer.Clear()
        ' db_sync keeps its tables and connection between runs; each test starts it afresh.
        Dim sync = GetType(terminal_screen).Assembly.GetType("DalvoRia.db_sync")
        ' Both fields are non-public statics, so they are set by reflection: the field named ds
        ' gets an empty DataSet and con a new instance of its own field type.
        sync.GetField("ds", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New DataSet)
        Dim con = sync.GetField("con", BindingFlags.NonPublic Or BindingFlags.Static)
        con.SetValue(Nothing, Activator.CreateInstance(con.FieldType))
        ' A margin of Yes replies for the prompts validate_db raises; any left over are cleared
        ' right after so they cannot answer a later dialog.
        For i = 1 To 20
            closer.Replies.Enqueue(DialogResult.Yes)   ' update the blank databases, apply the patches
        Next
        db_sync.validate_db()
        closer.Replies.Clear()
        ' The till's own settings as load_data leaves them: the admin screen's copy.
        terminal_screen.ds = New DataSet
        terminal_screen.ds.Tables.Add("settings").Columns.Add("terminal_mode", GetType(Integer))
        terminal_screen.ds.Tables("settings").Rows.Add(0)
        admin = Global.DalvoRia.My.MyProject.Forms.admin_screen
        ' Show followed by DoEvents lets the form's load run, so its settings and users tables are
        ' filled before they are copied.
        admin.Show()
        Application.DoEvents()
        terminal_screen.ds = New DataSet
        ' Copy gives terminal_screen tables separate from the admin form's, so a later change to
        ' one does not show in the other; VAT-inclusive is then set on for every test.
        terminal_screen.ds.Tables.Add(admin.ds.Tables("settings").Copy())
        terminal_screen.ds.Tables.Add(admin.ds.Tables("users").Copy())
        terminal_screen.ds.Tables("settings").Rows(0)("till_vat_inclusive") = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every open form from the application's own assembly is disposed except admin, which
        ' follows them; forms of the WinForms assembly itself are left alone.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f IsNot admin AndAlso Not f.GetType.Assembly Is GetType(Form).Assembly Then f.Dispose()
        Next
        admin.Dispose()   ' Close leaves it open under Mono once a dialog has disposed itself inside ShowDialog (custom, preview)
        inputs.Dispose()
        closer.Dispose()
        ' The install folder goes last, after every form that used it.
        folder.Dispose()
    End Sub

    ''' <summary>
    ''' Calls a handler by name, public or not, on the target's own type; a name that does not exist
    ''' gives Nothing and the Invoke then fails with NullReferenceException, and anything the
    ''' handler throws comes back wrapped in TargetInvocationException.
    ''' </summary>
    Private Shared Function Run(ByVal target As Object, ByVal handler As String, ParamArray args() As Object) As Object
        Return target.GetType.GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Reads the row from the database through the app's own DBFunctions rather than from any
    ''' form's table; the tests take a thrown exception as the sign that no row exists.
    ''' </summary>
    Private Shared Function Stored(ByVal table As String, ByVal key As String, ByVal id As Object) As DataRow
        Return New GeneralFunctions.DBFunctions().GetSingleRow(table, key, id)
    End Function

    ''' <summary>
    ''' Puts the text in the box, then calls the KeyPress handler with Chr(13) and the box as
    ''' sender, as if Enter had been pressed there.
    ''' </summary>
    Private Shared Sub Enter(ByVal form As Object, ByVal handler As String, ByVal box As TextBox, ByVal text As String)
        box.Text = text
        Run(form, handler, box, New KeyPressEventArgs(Chr(13)))
    End Sub

    ' A stock item through the editor, as a user adds one.
    Private Function AddItem(ByVal code As String, ByVal barcode As String, ByVal price As String, Optional ByVal track As Boolean = True) As DataRow
        ' Tax 20, cost 1.00 and stock level 10 are fixed, so every tracked item starts at 10,
        ' which the delivery and order tests add to.
        admin.btn_new_item.PerformClick()
        admin.txt_code.Text = code
        admin.txt_barcode.Text = barcode
        admin.txt_description.Text = "Item " & code
        admin.txt_retail.Text = price
        admin.txt_tax_rate.Text = "20"
        admin.txt_cost.Text = "1.00"
        admin.check_track_level.Checked = track
        admin.txt_stock_level.Text = "10"
        admin.btn_save_item.PerformClick()
        ' Read back from the database, so a save that never reached it makes this throw.
        Return Stored("stock", "item_id", code)
    End Function

    <Fact>
    Public Sub Stock_item_added_edited_and_deleted()
        Dim row = AddItem("A100", "5000001", "2.40")
        Assert.Equal("5000001", row("item_barcode"))
        Assert.Equal(2.4D, CDec(row("item_retail")))
        ' An item saved without a half price is expected to store -1 there.
        Assert.Equal(-1D, CDec(row("price_half")))

        ' Saving again with A100 still selected updates it: 2.40 becomes 3.00 in the database.
        admin.txt_retail.Text = "3.00"
        admin.btn_save_item.PerformClick()
        Assert.Equal(3D, CDec(Stored("stock", "item_id", "A100")("item_retail")))

        ' Answers the delete confirmation; afterwards the row is gone both from the form's stock
        ' table and from the database, where Stored throws.
        closer.Replies.Enqueue(DialogResult.Yes)
        admin.btn_delete_item.PerformClick()
        Assert.Empty(admin.ds.Tables("stock").Select("item_id='A100'"))
        Assert.ThrowsAny(Of Exception)(Function() Stored("stock", "item_id", "A100"))
    End Sub

    ' An item edited and saved keeps its department and supplier; a new item saved without them
    ' has none.
    <Fact>
    Public Sub Item_keeps_its_department_and_supplier_and_a_new_one_has_none()
        ' Two of each, so that keeping id 2 cannot pass by falling back to the first entry;
        ' load_data lets the combo boxes see the new rows.
        Till.Sql("E", "INSERT INTO departments (department_id, department_name) VALUES (1, 'Food'), (2, 'Drink')")
        Till.Sql("E", "INSERT INTO suppliers (supplier_id, supplier_name) VALUES (1, 'Acme'), (2, 'Brewco')")
        admin.load_data()
        admin.btn_new_item.PerformClick()
        admin.txt_code.Text = "D1"
        admin.txt_description.Text = "Ale"
        admin.cb_department.SelectedValue = 2
        admin.cb_supplier.SelectedValue = 2
        admin.btn_save_item.PerformClick()
        ' D1 is reloaded by code through the KeyPress handler and saved twice with new
        ' descriptions; losing the department or supplier on either save would show in the
        ' assertion below.
        For Each description In {"Pale ale", "Bitter"}
            Enter(admin, "txt_code_KeyPress", admin.txt_code, "D1")
            admin.txt_description.Text = description
            admin.btn_save_item.PerformClick()
        Next
        ' Both ids are joined into one string, so one assertion reports both; 2/2 is expected.
        Assert.Equal("2/2", Stored("stock", "item_id", "D1")("item_department").ToString & "/" & Stored("stock", "item_id", "D1")("item_supplier").ToString)

        admin.btn_new_item.PerformClick()
        admin.txt_code.Text = "N1"
        admin.txt_description.Text = "Loose item"
        admin.btn_save_item.PerformClick()
        ' An item saved with no department or supplier chosen is expected to store -1 for each.
        Assert.Equal("-1/-1", Stored("stock", "item_id", "N1")("item_department").ToString & "/" & Stored("stock", "item_id", "N1")("item_supplier").ToString)
    End Sub

    <Fact>
    Public Sub Editor_refuses_a_barcode_already_in_use()
        AddItem("A1", "777", "1.00")
        ' The second save with barcode 777 is expected to throw after the duplicate-barcode
        ' message, and no A2 row may be left in the form's table.
        Assert.ThrowsAny(Of Exception)(Function() AddItem("A2", "777", "1.00"))
        Assert.Contains(closer.Texts, Function(t) t.Contains("already has this barcode"))
        Assert.Empty(admin.ds.Tables("stock").Select("item_id='A2'"))
    End Sub

    <Fact>
    Public Sub Scan_in_editor_finds_item_by_barcode()
        AddItem("B1", "123456", "1.00")
        admin.btn_new_item.PerformClick()
        ' A barcode typed in the code box finds the item by barcode: the selected row becomes B1
        ' and its description is loaded.
        Enter(admin, "txt_code_KeyPress", admin.txt_code, "123456")
        Assert.Equal("B1", admin.selected_stock(0)("item_id"))
        Assert.Equal("Item B1", admin.txt_description.Text)
    End Sub

    <Fact>
    Public Sub Stock_not_found_opens_a_new_item_with_the_scanned_code()
        ' Hiding and showing again runs the form's show path with code and barcode already set;
        ' the row it selects is new and in no table yet (Detached), and the scanned code is kept
        ' as barcode.
        admin.Hide()   ' as a closed dialog
        admin.txt_code.Text = "99887766"
        admin.txt_barcode.Text = "99887766"
        admin.Show()
        Assert.Equal(DataRowState.Detached, admin.selected_stock(0).RowState)
        Assert.Equal("99887766", admin.txt_barcode.Text)
        admin.txt_description.Text = "Found later"
        admin.btn_save_item.PerformClick()
        ' The saved item takes the scanned text as its item_id as well as its barcode.
        Assert.Equal("99887766", Stored("stock", "item_id", "99887766")("item_barcode"))
    End Sub

    <Fact>
    Public Sub Extended_item_data_saved_through_measures_and_kept_by_item_save()
        ' The measures form works on the item the admin form has selected, so M1 is added first;
        ' its single price shows as 4.00.
        AddItem("M1", "", "4.00")
        Dim m As New measures
        m.Show()
        Assert.Equal("4.00", m.txt_price_single.Text)
        m.check_half.Checked = True
        m.txt_price_half.Text = "2.20"
        m.check_age.Checked = True
        m.txt_age.Text = "18"
        m.check_refund_auth.Checked = True
        m.btn_save.PerformClick()
        ' A later item save must not overwrite what measures stored: half price 2.20, age 18 and
        ' refund authorisation all survive the rename.
        admin.txt_description.Text = "Renamed"
        admin.btn_save_item.PerformClick()
        Dim row = Stored("stock", "item_id", "M1")
        Assert.Equal(2.2D, CDec(row("price_half")))
        Assert.Equal(18, CInt(row("required_age")))
        Assert.True(CBool(row("refund_auth")))
        Assert.Equal("Renamed", row("item_description"))
    End Sub

    <Fact>
    Public Sub Key_group_arranged_by_drag_and_saved()
        For Each code In {"U1", "U2"}
            AddItem(code, "", "1.00")
            ' Both items go to the first set and the third entry of the key list, key 3 by the
            ' stored value, taking positions in turn: U1 gets position 1 and U2 position 2.
            admin.cb_ud_set.SelectedIndex = 0
            admin.cb_ud_key.SelectedIndex = 2
            admin.btn_ud_assign.PerformClick()
        Next
        Dim ud_set = admin.cb_ud_set.SelectedValue
        Assert.Equal(ud_set & ".3.2.0", Stored("stock", "item_id", "U2")("item_udkey"))

        ' The layout for key 3 of that set; keys carry a Tag, and TabIndex 1 and 2 are the two
        ' positions.
        Dim f As New UDLayout With {.SelectedSet = ud_set, .SelectedUDKey = 3}
        f.Show()
        Dim keys = f.Panel.Controls.Cast(Of Control).Where(Function(c) c.Tag IsNot Nothing).ToList
        Dim first = keys.First(Function(c) c.TabIndex = 1), second = keys.First(Function(c) c.TabIndex = 2)
        ' A drag is played through the handlers: mouse down on the second key, move it onto the
        ' first key's location, mouse up; after saving, U2 holds position 1 and U1 position 2.
        Dim press As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
        Run(f, "DownHandler", second, press)
        second.Location = first.Location
        Run(f, "UpHandler", second, press)
        f.btn_save.PerformClick()
        Assert.Equal(ud_set & ".3.1.0", Stored("stock", "item_id", "U2")("item_udkey"))
        Assert.Equal(ud_set & ".3.2.0", Stored("stock", "item_id", "U1")("item_udkey"))
    End Sub

    <Fact>
    Public Sub Delivery_adds_the_quantity_once_and_counts_labels()
        ' D1 starts at 10, so a delivery of 6 gives 16 and queues 6 labels under D1.
        AddItem("D1", "4001", "1.00")
        Dim d As New delivery
        d.Show()
        d.btn_barcode.PerformClick()
        Enter(d, "txt_code_KeyPress", d.txt_code, "4001")
        Assert.Equal("10", d.txt_current_quantity.Text)
        d.check_labels.Checked = True
        d.txt_delivery_quantity.Text = "6"
        d.btn_add_stock.PerformClick()
        Assert.Equal(16, CInt(Stored("stock", "item_id", "D1")("item_stock_level")))
        Assert.Equal(6, terminal_screen.label_buffer("D1"))
        ' Enter in the quantity box again without a fresh search must be refused and leave the
        ' level at 16, so one delivery is never added twice.
        Enter(d, "txt_delivery_quantity_KeyPress", d.txt_delivery_quantity, "6")   ' again, with no new search
        Assert.Contains("No stock item selected!", closer.Texts)
        Assert.Equal(16, CInt(Stored("stock", "item_id", "D1")("item_stock_level")))
        ' Closing the delivery form leaves D1 selected on the admin form with its new level of 16.
        d.Close()
        Assert.Equal("D1", admin.selected_stock(0)("item_id"))
        Assert.Equal("16", admin.txt_stock_level.Text)
    End Sub

    <Fact>
    Public Sub Delivery_refused_for_an_untracked_item_and_a_taken_barcode()
        ' D2 is untracked and D3 tracked, both at 10: the delivery to D2 is refused, and so is the
        ' one to D3 while its barcode is being changed to D2's 4002, so neither level moves.
        AddItem("D2", "4002", "1.00", track:=False)
        AddItem("D3", "4003", "1.00")
        Dim d As New delivery
        d.Show()
        d.btn_stock_code.PerformClick()
        Enter(d, "txt_code_KeyPress", d.txt_code, "D2")
        Enter(d, "txt_delivery_quantity_KeyPress", d.txt_delivery_quantity, "5")
        Assert.Contains(closer.Texts, Function(t) t.Contains("does not have a valid current stock level"))
        Assert.Equal(10, CInt(Stored("stock", "item_id", "D2")("item_stock_level")))

        Enter(d, "txt_code_KeyPress", d.txt_code, "D3")
        d.btn_edit_data.PerformClick()
        d.txt_barcode.Text = "4002"
        Enter(d, "txt_delivery_quantity_KeyPress", d.txt_delivery_quantity, "5")
        Assert.Contains(closer.Texts, Function(t) t.Contains("already has this barcode"))
        Assert.Equal(10, CInt(Stored("stock", "item_id", "D3")("item_stock_level")))
    End Sub

    ' A reorder of two items from supplier 1, imported and saved as a new order.
    Private Function NewOrder(Optional ByVal email As String = "") As purchase_orders
        ' The supplier's text fields are all set to empty and saved through Save Settings, so its
        ' id can be looked up by name below.
        Dim supplier = admin.ds.Tables("suppliers").Rows.Add()
        supplier("supplier_name") = "Acme"
        For Each field In {"supplier_address", "supplier_postcode", "supplier_ref", "supplier_terms", "supplier_orders_template"}
            supplier(field) = ""
        Next
        supplier("supplier_orders_email") = email
        admin.btn_save_settings.PerformClick()
        AddItem("P1", "", "1.00")
        ' P1 is tracked and P2 is not, so delivering the order should raise P1 from 10 by its 4
        ' and leave P2 at 10.
        AddItem("P2", "", "1.00", track:=False)
        Dim reorder As New DataTable
        ' Text columns Line, Qty and Code: 4 of P1 and 2 of P2.
        reorder.Columns.Add("Line") : reorder.Columns.Add("Qty") : reorder.Columns.Add("Code")
        reorder.Rows.Add("001", "4", "P1")
        reorder.Rows.Add("002", "2", "P2")
        ' Set on the default reports form before the order form opens; the import then reads the
        ' table and the supplier id given here.
        Global.DalvoRia.My.MyProject.Forms.reports.IsSpecificSupplier = True
        Dim po As New purchase_orders With {.ReorderPOTable = reorder, .ReorderSupplier = Stored("suppliers", "supplier_name", "Acme")("supplier_id")}
        po.Show()
        po.btn_import_reorder.PerformClick()
        Return po
    End Function

    <Fact>
    Public Sub Purchase_order_states_refused_out_of_order_and_stock_added_once()
        Dim po = NewOrder()
        ' State index 2 is refused before the order is saved, and the combo box falls back to 0.
        po.cb_state.SelectedIndex = 2
        Assert.Contains(closer.Texts, Function(t) t.Contains("must save the current order"))
        Assert.Equal(0, po.cb_state.SelectedIndex)

        po.btn_notes_supplier.PerformClick()
        po.txt_notes.Text = "Deliver to the back door"
        po.btn_save.PerformClick()
        ' The first order saved is expected to get number 1001.
        Dim saved = Stored("purchase_orders", "po_number", "1001")
        Assert.Equal("Deliver to the back door", saved("po_supplier_notes"))

        ' Index 5 is refused while quantities remain open; index 4 then gets two Yes replies, and
        ' the stock update runs on a background worker, polled for up to 20 seconds, with 20 more
        ' DoEvents so its completion can run on the UI thread.
        po.cb_state.SelectedIndex = 5
        Assert.Contains(closer.Texts, Function(t) t.Contains("open quantities"))
        closer.Replies.Enqueue(DialogResult.Yes)   ' auto complete
        closer.Replies.Enqueue(DialogResult.Yes)   ' add to stock
        po.cb_state.SelectedIndex = 4
        Dim until = Now.AddSeconds(20)
        While po.stock_update_worker.IsBusy And Now < until
            Application.DoEvents()
        End While
        For i = 1 To 20
            Application.DoEvents()
        Next
        ' P1 is 10 + 4 = 14; untracked P2 stays at 10.
        Assert.Equal(14, CInt(Stored("stock", "item_id", "P1")("item_stock_level")))
        Assert.Equal(10, CInt(Stored("stock", "item_id", "P2")("item_stock_level")))

        ' A second stock addition is refused and P1 stays at 14; going back to state 3 is refused
        ' as already delivered.
        po.btn_add_stock.PerformClick()
        Assert.Contains(closer.Texts, Function(t) t.Contains("has not generated any stock additions"))
        Assert.Equal(14, CInt(Stored("stock", "item_id", "P1")("item_stock_level")))
        po.cb_state.SelectedIndex = 3
        Assert.Contains(closer.Texts, Function(t) t.Contains("already been delivered"))
    End Sub

    <Fact>
    Public Sub Customer_account_numbers_and_credit_debit_balance()
        Dim acc = Global.DalvoRia.My.MyProject.Forms.accounts
        acc.Show()
        ' Account numbers start at 1, and the next new one shows 2 before it is saved; a blank
        ' name is refused.
        acc.btn_new.PerformClick()
        Assert.Equal("1", acc.txt_acc_no.Text)
        acc.rb_business.Checked = True
        acc.txt_name.Text = "Bakery Ltd"
        acc.btn_save.PerformClick()
        acc.btn_new.PerformClick()
        Assert.Equal("2", acc.txt_acc_no.Text)
        acc.txt_name.Text = ""
        acc.btn_save.PerformClick()
        Assert.Contains(closer.Texts, Function(t) t.Contains("can't be blank"))

        ' Each booking takes an amount and a note from input prompts and a Yes: a credit of 25
        ' gives a balance of -25, then a debit of 80 gives -25 + 80 = 55; the first row is
        ' selected again before the debit.
        acc.lv_business.Items(0).Selected = True
        inputs.Replies.Enqueue("25")
        inputs.Replies.Enqueue("Opening credit")
        closer.Replies.Enqueue(DialogResult.Yes)
        acc.btn_credit.PerformClick()
        acc.lv_business.Items(0).Selected = True
        inputs.Replies.Enqueue("80")
        inputs.Replies.Enqueue("Goods on account")
        closer.Replies.Enqueue(DialogResult.Yes)
        acc.btn_debit.PerformClick()
        Assert.Equal(-25D, CDec(Stored("accounts", "transaction_type", "ACC CREDIT")("customer_balance")))
        Assert.Equal(55D, CDec(Stored("accounts", "transaction_type", "ACC DEBIT")("customer_balance")))
        acc.Dispose()
    End Sub

    <Fact>
    Public Sub Transaction_detail_shows_the_selected_account_transaction()
        Dim acc = Global.DalvoRia.My.MyProject.Forms.accounts
        acc.Show()
        Dim sale As New DataTable
        sale.Columns.Add("transaction_id") : sale.Columns.Add("transaction_items") : sale.Columns.Add("transaction_payment_type")
        ' A hand-built row with the three columns read for the detail, given acc as Owner: items
        ' are comma-separated and their fields pipe-separated, so the detail lists Bread and Jam,
        ' shows payment 8.40 and hides the custom button.
        acc.SelectedTransaction = sale.Rows.Add(7, "A1|Bread||2|1.20|2.40|0|1|0|,A2|Jam|2|3.00|6.00|20|1", "Account=8.40")
        Dim detail = Global.DalvoRia.My.MyProject.Forms.trans_detail
        detail.Owner = acc
        detail.Show()
        Assert.Equal({"Bread", "Jam"}, detail.lv_items.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
        Assert.Equal("8.40", detail.lv_payments.Items(0).SubItems(1).Text)
        Assert.False(detail.btn_custom.Visible)
        detail.Close()
        acc.Dispose()
    End Sub

    <Fact>
    Public Sub Statement_period_covers_whole_days_and_survives_OK()
        Dim prompt = Global.DalvoRia.My.MyProject.Forms.statement_days_prompt
        ' Answering fills the modal prompt and presses OK; the handler it returns runs on
        ' Application.Idle and is removed once the dialog has returned.
        Dim h = Answering(Of statement_days_prompt)(Sub(f)
                                                         f.dtp_start.Value = New Date(2024, 3, 1)
                                                         f.dtp_end.Value = New Date(2024, 3, 31, 9, 0, 0)
                                                         f.OK_Button.PerformClick()
                                                     End Sub)
        ' An end of 31 March at 09:00 comes back as the last tick of 31 March (1 April minus one
        ' tick), the start stays at midnight on 1 March, and after OK the form is still undisposed
        ' so its dates can be read.
        Assert.Equal(DialogResult.OK, prompt.ShowDialog())
        RemoveHandler Application.Idle, h
        Assert.False(prompt.IsDisposed)
        Assert.Equal(New Date(2024, 3, 1), prompt.StartDate)
        Assert.Equal(New Date(2024, 4, 1).AddTicks(-1), prompt.EndDate)
        prompt.Dispose()
    End Sub

    <Fact>
    Public Sub Custom_fields_kept_for_the_current_sale()
        ' Field 1 is named Table with length 20; saving the custom form puts 12 into
        ' terminal_screen.CustomText1 for the current sale.
        terminal_screen.ds.Tables("settings").Rows(0)("custom_field_name_1") = "Table"
        terminal_screen.ds.Tables("settings").Rows(0)("custom_field_length_1") = 20
        Dim f As New custom
        f.Show()
        f.txt_1.Text = "12"
        f.btn_save.PerformClick()
        Assert.Equal("12", terminal_screen.CustomText1)
    End Sub

    ' Each page's new row entered and left empty, then Save Settings, three times: the settings
    ' tables keep their one row and the lists only the rows filled in.
    <Fact>
    Public Sub Save_settings_keeps_only_the_rows_filled_in()
        ' One named supplier is the only real row; each of the three rounds adds an empty row to
        ' eight tables and saves.
        admin.ds.Tables("suppliers").Rows.Add()("supplier_name") = "Acme"
        For i = 1 To 3
            For Each t In {"settings", "smtp_settings", "suppliers", "departments", "users", "ud_settings", "hq_settings", "sync_settings"}
                admin.ds.Tables(t).Rows.Add()   ' as a grid leaves its row marked * when entered and left empty
            Next
            admin.btn_save_settings.PerformClick()
        Next
        ' Each entry is split at the colon into Till.Scalar's first argument and the table name;
        ' every one of these tables must hold exactly one row.
        For Each t In {"S:settings", "E:smtp_settings", "E:hq_settings", "E:sync_settings", "E:suppliers"}
            Assert.Equal(1, CInt(Till.Scalar(t.Split(":"c)(0), "SELECT COUNT(*) FROM " & t.Split(":"c)(1))))
        Next
        Assert.Equal("Acme", Till.Scalar("E", "SELECT supplier_name FROM suppliers"))
        Assert.Equal(5, CInt(Till.Scalar("E", "SELECT COUNT(*) FROM ud_settings")))
        Assert.Equal(0, CInt(Till.Scalar("E", "SELECT COUNT(*) FROM departments")) + CInt(Till.Scalar("E", "SELECT COUNT(*) FROM users")))
    End Sub

    <Fact>
    Public Sub Settings_pages_store_smtp_user_password_and_receipt_type()
        admin.ds.Tables("smtp_settings").Rows(0)("server_address") = "127.0.0.1"
        admin.ds.Tables("users").Rows.Add()("user_display_name") = "Ann"
        ' The grid shows the new user once its tab is selected and events are processed; Ann's row
        ' is then found through its bound DataRowView and made current, so Set Password applies to
        ' her.
        admin.TabControl1.SelectedTab = admin.grid_users.Parent
        Application.DoEvents()
        Dim ann = admin.grid_users.Rows.Cast(Of DataGridViewRow).First(Function(r) TypeOf r.DataBoundItem Is DataRowView AndAlso CType(r.DataBoundItem, DataRowView)("user_display_name").ToString = "Ann")
        admin.grid_users.CurrentCell = ann.Cells("user_display_name")
        admin.txt_user_password.Text = "s3cret"
        admin.btn_set_password.PerformClick()
        admin.btn_save_settings.PerformClick()
        Assert.Equal("127.0.0.1", Stored("smtp_settings", "settings_id", admin.ds.Tables("smtp_settings").Rows(0)("settings_id"))("server_address"))
        Dim crypt As New GeneralFunctions.CryptBase64
        ' The stored password is compared with the app's own CryptBase64 encoding of the same
        ' text, not with the plain text.
        Assert.Equal(crypt.EncodeString("s3cret"), Stored("users", "user_display_name", "Ann")("user_password"))

        ' Slip and A4 checked, email unchecked, then saved; after a reload receipt_type is
        ' expected to be 2.
        Dim h = Answering(Of receipt_type_selector)(Sub(f)
                                                         f.check_slip.Checked = True
                                                         f.check_a4.Checked = True
                                                         f.check_email.Checked = False
                                                         f.btn_save.PerformClick()
                                                     End Sub)
        admin.TabControl1.SelectedTab = admin.tab_options
        admin.btn_receipt_types.PerformClick()
        RemoveHandler Application.Idle, h
        admin.load_data()
        Assert.Equal(2, CInt(admin.ds.Tables("settings").Rows(0)("receipt_type")))
    End Sub

    <Fact>
    Public Sub Purchase_order_previewed_from_the_template_and_emailed_through_the_smtp_page()
        ' A fresh address per run, so the message from this run can be picked out among files
        ' already in the sink.
        Dim address = "orders-" & Guid.NewGuid.ToString("N") & "@acme.test"
        Dim smtp = admin.ds.Tables("smtp_settings").Rows(0)
        smtp("server_address") = "127.0.0.1"   ' the sink (stubs/updates)
        smtp("email_account") = "shop@example.test"
        smtp("ssl_enable") = False
        ' The order's preview is built from Working/POTemplate.html, written here from the app's
        ' resource.
        File.WriteAllText(Path.Combine(folder.Dir, "Working", "POTemplate.html"), Global.DalvoRia.My.Resources.POTemplate)   ' as the till's start writes it
        Dim po = NewOrder(address)
        po.btn_save.PerformClick()
        Dim html As String = Nothing
        ' The preview's browser keeps its loop busy, so a timer (not Idle) answers it.
        Dim tick As New Threading.Timer(Sub()
                                            ' Only the first visible preview is answered: its HTML
                                            ' is taken, then its email button is pressed through
                                            ' BeginInvoke on the form's thread, since the timer
                                            ' callback runs on another thread.
                                            Dim f = Application.OpenForms.OfType(Of html_preview).FirstOrDefault(Function(x) x.Visible AndAlso x.IsHandleCreated)
                                            If f Is Nothing OrElse html IsNot Nothing Then Exit Sub
                                            html = f.HTMLData
                                            f.BeginInvoke(New MethodInvoker(AddressOf f.btn_email.PerformClick))
                                        End Sub, Nothing, 500, 500)
        po.btn_email.PerformClick()
        Dim until = Now.AddSeconds(30)
        ' Waits up to 30 seconds for a message that says the mail was sent or names an error, then
        ' stops the timer before asserting.
        While Not closer.Texts.Any(Function(t) t.Contains("Email sent") Or t.Contains("error")) And Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        tick.Dispose()
        Assert.Contains("Email sent successfully!", closer.Texts)
        Assert.Contains("Item P1", html)
        ' The sink's folder defaults to /tmp/smtp-sink when SMTP_SINK_DIR is unset; its new
        ' subfolder is searched for the message to this run's address.
        Dim sink = Path.Combine(If(Environment.GetEnvironmentVariable("SMTP_SINK_DIR"), "/tmp/smtp-sink"), "new")
        Dim mail = Directory.GetFiles(sink).Select(Function(f) File.ReadAllText(f)).FirstOrDefault(Function(m) m.Contains(address))
        Assert.NotNull(mail)
        Assert.Contains("Subject: Purchase Order 1001", mail)
        ' After the email the order's state is expected to be 1.
        Assert.Equal(1, CInt(Stored("purchase_orders", "po_number", "1001")("po_state")))
        po.Dispose()
    End Sub

    ' Account 1, "Bakery Ltd", with one invoiced sale on account (invoice 1001) as the payment
    ' screen writes it; the accounts screen is left open on it with the invoice selected.
    Private Function InvoicedAccount() As accounts
        Dim acc = Global.DalvoRia.My.MyProject.Forms.accounts
        acc.Show()
        acc.btn_new.PerformClick()
        acc.rb_business.Checked = True
        acc.txt_name.Text = "Bakery Ltd"
        acc.txt_address.Text = "1 High Street"
        acc.btn_save.PerformClick()
        ' Written straight into accounts, the two ? taking the time and the item string passed
        ' after the SQL: a debit of 8.40 (2.40 + 6.00) with balance 8.40 and invoice 1001.
        Till.Sql("E", "INSERT INTO accounts (customer_acc_number, transaction_type, transaction_text, transaction_time, transaction_value, transaction_items, transaction_payment_type, customer_balance, invoice_number, transaction_discount, transaction_charge, transaction_discount_value, transaction_charge_value, transaction_vat_value, transaction_pos_id) VALUES (1, 'ACC DEBIT', 'Purchase on account', ?, 8.4, ?, 'Account=8.40', 8.4, 1001, 0, 0, 0, 0, 1, 1)",
                 Now, "A1|Bread||2|1.20|2.40|0|1|0|,A2|Jam||2|3.00|6.00|20|1|0|")
        ' The account and then its only transaction are selected, which the invoice test expects
        ' to enable preview.
        acc.lv_business.Items(0).Selected = True
        acc.lv_transactions.Items(0).Selected = True
        Return acc
    End Function

    ' A logo saved on the company settings page: a red square.
    Private Sub SaveLogo()
        ' A 60 by 60 solid red PNG in the install folder, stored as logo_path through Save
        ' Settings.
        Dim logo As String = Path.Combine(folder.Dir, "logo.png")
        Using bmp As New Drawing.Bitmap(60, 60)
            Drawing.Graphics.FromImage(bmp).Clear(Drawing.Color.Red)
            bmp.Save(logo, Drawing.Imaging.ImageFormat.Png)
        End Using
        admin.ds.Tables("settings").Rows(0)("logo_path") = logo
        admin.btn_save_settings.PerformClick()
    End Sub

    ''' <summary>
    ''' Counts strongly red pixels (R over 200, G and B under 60) in the top quarter and right half
    ''' of a preview page, sampling every second row and column; the function's own name is the
    ''' counter, starting at 0.
    ''' </summary>
    Private Shared Function RedPixels(ByVal page As Drawing.Printing.PreviewPageInfo) As Integer
        Using bmp As New Drawing.Bitmap(page.Image)
            For y = 0 To bmp.Height \ 4 Step 2
                For x = bmp.Width \ 2 To bmp.Width - 1 Step 2
                    Dim c = bmp.GetPixel(x, y)
                    If c.R > 200 And c.G < 60 And c.B < 60 Then RedPixels += 1
                Next
            Next
        End Using
    End Function

    ' Previewed, printed, then previewed again: each preview draws the invoice page.
    <Fact>
    Public Sub Invoice_previewed_and_printed_with_the_logo_from_the_company_page()
        SaveLogo()
        Dim acc = InvoicedAccount()
        Assert.True(acc.btn_preview.Enabled)
        ' Preview, print, then preview again: each preview must be one page, the second with the
        ' logo drawn (over 50 red samples), and no message may mention the logo.
        Assert.Single(PreviewPages(acc, Sub() acc.btn_preview.PerformClick()))

        ' One second back, so a PDF written in the same second as the click still counts as new.
        Dim start = Now.AddSeconds(-1)
        Dim h = PrintDialogOK()
        acc.btn_print.PerformClick()
        RemoveHandler Application.Idle, h
        ' The printed PDF must declare exactly one page in its page tree.
        Assert.Matches("/Type\s*/Pages[^>]*/Count 1\b", File.ReadAllText(NewPdf(start)))
        Dim pages = PreviewPages(acc, Sub() acc.btn_preview.PerformClick())
        Assert.Single(pages)
        Assert.True(RedPixels(pages(0)) > 50, "logo not drawn")
        Assert.DoesNotContain(closer.Texts, Function(t) t.Contains("logo"))
        acc.Dispose()
    End Sub

    <Fact>
    Public Sub Statement_for_a_period_previewed_and_printed()
        SaveLogo()
        Dim acc = InvoicedAccount()
        Dim prompt = Global.DalvoRia.My.MyProject.Forms.statement_days_prompt
        ' The prompt is answered once with the last seven days for the preview; for printing, an
        ' input reply of 30 is expected to set the prompt's StartDate to 30 days before today.
        Dim h = AnsweringOnce(Of statement_days_prompt)(Sub(f)
                                                         f.dtp_start.Value = Today.AddDays(-7)
                                                         f.dtp_end.Value = Today
                                                         f.OK_Button.PerformClick()
                                                     End Sub)
        Dim pages = PreviewPages(acc, Sub() acc.btn_statement_preview.PerformClick())
        RemoveHandler Application.Idle, h
        Assert.Single(pages)

        Dim start = Now.AddSeconds(-1)
        inputs.Replies.Enqueue("30")
        h = PrintDialogOK()
        acc.btn_statement_print.PerformClick()
        RemoveHandler Application.Idle, h
        Assert.Matches("/Type\s*/Pages[^>]*/Count 1\b", File.ReadAllText(NewPdf(start)))
        Assert.Equal(Today.AddDays(-30), prompt.StartDate)
        Assert.DoesNotContain(closer.Texts, Function(t) t.Contains("No transactions") Or t.Contains("not available"))
        acc.Dispose()
        prompt.Dispose()
    End Sub

    ' A saved till sale, shown in the transaction detail opened from the sales report.
    Private Function SavedSaleDetail(ByRef id As Integer) As trans_detail
        ' A one-item cash sale of 2.40 inserted directly; its id is read back as the highest
        ' transaction_id, and the detail gets a hand-built row with the same id, items and
        ' payment, owned by the reports form.
        Till.Sql("E", "INSERT INTO transactions (transaction_time, transaction_station, transaction_vat, transaction_nonvat, transaction_cost, transaction_profit, transaction_items, transaction_discount, transaction_charge, transaction_charge_value, transaction_payment_type, transaction_user, transaction_customer, transaction_custom_1, transaction_custom_2, transaction_custom_3) VALUES (?, 1, 2.4, 0, 1, 1, ?, 0, 0, 0, 'Cash=2.40', 'Ann', -1, '', '', '')",
                 Now, "A1|Bread||2|1.20|2.40|20|1|0|")
        id = CInt(Till.Scalar("E", "SELECT MAX(transaction_id) FROM transactions"))
        Dim sale As New DataTable
        sale.Columns.Add("transaction_id") : sale.Columns.Add("transaction_items") : sale.Columns.Add("transaction_payment_type")
        Dim rep = Global.DalvoRia.My.MyProject.Forms.reports
        rep.SelectedTransaction = sale.Rows.Add(id, "A1|Bread||2|1.20|2.40|20|1|0|", "Cash=2.40")
        Dim detail = Global.DalvoRia.My.MyProject.Forms.trans_detail
        detail.Owner = rep
        detail.Show()
        Return detail
    End Function

    <Fact>
    Public Sub Custom_fields_edited_for_a_saved_transaction_from_its_detail()
        terminal_screen.ds.Tables("settings").Rows(0)("custom_field_name_1") = "Table"
        terminal_screen.ds.Tables("settings").Rows(0)("custom_field_length_1") = 20
        Dim id As Integer
        Dim detail = SavedSaleDetail(id)
        ' First the text 12 is saved into transaction_custom_1 of that sale.
        Dim h = AnsweringOnce(Of custom)(Sub(f)
                                         f.txt_1.Text = "12"
                                         f.btn_save.PerformClick()
                                     End Sub)
        detail.btn_custom.PerformClick()
        RemoveHandler Application.Idle, h
        Assert.Equal("12", Till.Scalar("E", "SELECT transaction_custom_1 FROM transactions WHERE transaction_id = ?", id))
        ' The sale deleted while the form is open: the save fails and the form stays open; opened
        ' again, the form finds no sale, says so and closes.
        Dim left_open As Boolean
        h = AnsweringOnce(Of custom)(Sub(f)
                                         Till.Sql("E", "DELETE FROM transactions WHERE transaction_id = ?", id)
                                         closer.Texts.Clear()
                                         f.txt_1.Text = "13"
                                         f.btn_save.PerformClick()
                                         left_open = Not f.IsDisposed
                                         If left_open Then f.btn_exit.PerformClick()
                                     End Sub)
        detail.btn_custom.PerformClick()
        RemoveHandler Application.Idle, h
        ' Only the first line of each message is compared, so exactly one message, the saving
        ' error, may appear after Texts was cleared.
        Assert.True(left_open)
        Assert.Equal({"Error during saving custom transaction information!"}, closer.Texts.Select(Function(t) t.Split(ControlChars.Cr)(0)))
        detail.btn_custom.PerformClick()
        Assert.Contains("Error finding custom data for this transaction!", closer.Texts)
        ' After the not-found message the detail form must take input again.
        Assert.True(TakesInput(detail))
        detail.Close()
        Global.DalvoRia.My.MyProject.Forms.reports.Dispose()
    End Sub

    <Fact>
    Public Sub Saved_transaction_A4_receipt_reprinted_from_its_detail()
        Dim start = Now.AddSeconds(-1)
        Dim id As Integer
        Dim detail = SavedSaleDetail(id)
        ' The reprint must show no message mentioning a receipt and write one new single-page PDF.
        detail.btn_reprint.PerformClick()
        Assert.DoesNotContain(closer.Texts, Function(t) t.Contains("receipt"))
        Dim found = NewPdf(start)
        Assert.Matches("/Type\s*/Pages[^>]*/Count 1\b", File.ReadAllText(found))
        detail.Close()
        Global.DalvoRia.My.MyProject.Forms.reports.Dispose()
    End Sub

End Class

' Answers VB InputBox prompts (under Mono a plain Form holding a TextBox) with the queued texts,
' or with their default text when none is queued.
Public Class InputBoxAnswerer
    Implements IDisposable

    ''' <summary>
    ''' One text per prompt, used in the order prompts are found; with none queued the prompt is
    ''' accepted with its default text.
    ''' </summary>
    Public ReadOnly Replies As New Queue(Of String)
    ''' <summary>
    ''' Each prompt form is answered once; the set is also the lock that keeps polls from
    ''' overlapping.
    ''' </summary>
    Private ReadOnly answered As New HashSet(Of Form)
    ''' <summary>
    ''' Polls every 100 ms on a thread-pool thread rather than the UI thread, so it still runs while
    ''' a modal InputBox holds that thread.
    ''' </summary>
    Private ReadOnly tick As New Threading.Timer(AddressOf Poll, Nothing, 100, 100)

    Private Sub Poll(ByVal state As Object)
        ' A poll that finds the previous one still running skips its turn instead of waiting.
        If Not Threading.Monitor.TryEnter(answered) Then Exit Sub
        Try
            ' The open forms are copied to a list first; if the collection changes meanwhile, the
            ' InvalidOperationException is swallowed and the next poll tries again.
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                ' The exact type check leaves out every subclass of Form, such as the app's own
                ' forms.
                If f.GetType Is GetType(Form) AndAlso f.Visible AndAlso f.IsHandleCreated AndAlso Not answered.Contains(f) AndAlso f.Controls.OfType(Of TextBox).Any Then
                    answered.Add(f)
                    ' The reply is taken on the timer thread and captured, so the delegate run
                    ' later on the form's thread uses the text meant for this prompt.
                    Dim reply As String = If(Replies.Count > 0, Replies.Dequeue(), Nothing)
                    Dim box As Form = f
                    ' Text and DialogResult are set on the form's own thread; setting DialogResult
                    ' to OK ends the modal dialog.
                    f.BeginInvoke(New MethodInvoker(Sub()
                                                        If reply IsNot Nothing Then box.Controls.OfType(Of TextBox).First.Text = reply
                                                        box.DialogResult = DialogResult.OK
                                                    End Sub))
                End If
            Next
        Catch ex As InvalidOperationException
        Finally
            ' Released in Finally, so an exception cannot leave later polls locked out.
            Threading.Monitor.Exit(answered)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops further polls; a poll already running may still finish.
        tick.Dispose()
    End Sub
End Class
