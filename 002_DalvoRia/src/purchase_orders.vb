Imports System.Data.OleDb

''' <summary>
''' Purchase order screen. LocalPOTable is the working copy of the grid. PurchaseOrders holds the
''' saved orders, each storing its lines as XML in po_data. The state index runs from 0 to 5 and
''' decides which grid column can be edited.
''' </summary>
Public Class purchase_orders
    'ReorderPOTable - data imported from reorder report
    'ReorderSupplier - numeric supplier id from reorder report
    Friend ReorderPOTable As DataTable
    ''' <summary>
    ''' Above 0 this is a specific supplier id; 0 or less leaves the imported order without a
    ''' supplier.
    ''' </summary>
    Friend ReorderSupplier As Integer
    'LocalPOTable - local copy of grid items
    'con - db connection
    Private LocalPOTable As New DataTable
    'db dataadapters for at-load reads and writes
    Private da_settings As OleDbDataAdapter
    Private da_stock As OleDbDataAdapter
    Private da_suppliers As OleDbDataAdapter
    Private da_smtp As OleDbDataAdapter
    Private da_po As OleDbDataAdapter
    'db datatables for at-load reads
    Private con As New OleDbConnection
    Private Stock As New DataTable
    Private Suppliers As New DataTable
    Private SMTPSettings As New DataTable
    Private Settings As New DataTable
    Public PurchaseOrders As New DataTable
    Dim sql As String
    Dim CurrentSupplier As DataRow
    ''' <summary>
    ''' The number of the order on screen, taken from GetPONumeric or the opened row.
    ''' </summary>
    Dim CurrentPONumeric As String
    Dim CurrentPO As DataRow
    Dim OldReceivedValue As Decimal
    Dim OldRequiredValue As Decimal
    ''' <summary>
    ''' True only while an opened order is being loaded into the controls.
    ''' </summary>
    Dim OrderIsOpening As Boolean
    ''' <summary>
    ''' Also serves as the loop counter for the stock update passes.
    ''' </summary>
    Dim x As Integer
    Dim SaveRequired As Boolean
    ''' <summary>
    ''' The state before the list was opened, used to undo refused changes.
    ''' </summary>
    Dim PreviousOrderState As Integer
    Dim TempInternalNote As String
    Dim TempSupplierNote As String
    ''' <summary>
    ''' A one-shot flag set by the exit path so btn_save skips its overwrite prompt.
    ''' </summary>
    Dim AllowOverwrite As Boolean = False
    ''' <summary>
    ''' Makes the stock worker's completion close the form after saving.
    ''' </summary>
    Dim ExitAfterUpdate As Boolean = False
    Dim HTMLEmailData As String
    ''' <summary>
    ''' Raised while a row is removed so POGrid_CellEnter ignores the cell moves.
    ''' </summary>
    Dim CellEnterEventDisable As Boolean = False

    Private Sub purchase_orders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Initialize form
        Dim vat_cell_style As DataGridViewCellStyle
        'cursor
        Cursor.Current = Cursors.WaitCursor
        'initialise database connection
        con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\settings.mdb"
        'populate datasets
        '... settings table
        sql = "SELECT * FROM settings"
        ' settings.mdb is read first because terminal_mode decides which database supplies the
        ' other tables. Settings.Rows(0) must exist.
        da_settings = New OleDbDataAdapter(sql, con)
        da_settings.Fill(Settings)
        'check terminal mode in settings and connect to relevant database
        If Settings.Rows(0)("terminal_mode") = 1 Then
            'customer is running in network mode therefore the terminal is a client.  Point to the server's dataset
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & Settings.Rows(0)("server_ip") & "/Database/epos-db.mdb"
        Else
            'customer is running in standard/server mode.  Point to the local dataset
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\epos-db.mdb"
        End If
        '... suppliers table
        sql = "SELECT * FROM suppliers ORDER BY supplier_name"
        ' From here on, con points at epos-db.mdb on the server share in mode 1, or otherwise in
        ' the local Database folder.
        da_suppliers = New OleDbDataAdapter(sql, con)
        da_suppliers.Fill(Suppliers)
        '... smtp settings
        sql = "SELECT * FROM smtp_settings"
        da_smtp = New OleDbDataAdapter(sql, con)
        da_smtp.Fill(SMTPSettings)
        '... stock table
        sql = "SELECT * FROM stock"
        da_stock = New OleDbDataAdapter(sql, con)
        da_stock.Fill(Stock)
        '... purchase order table
        sql = "SELECT * FROM purchase_orders"
        da_po = New OleDbDataAdapter(sql, con)
        da_po.Fill(PurchaseOrders)
        'populate local po table
        LocalPOTable.Columns.Add("item_id")
        LocalPOTable.Columns.Add("Line")
        LocalPOTable.Columns.Add("Qty")
        LocalPOTable.Columns.Add("Code")
        LocalPOTable.Columns.Add("Description")
        LocalPOTable.Columns.Add("Unit Price")
        LocalPOTable.Columns.Add("Line Price")
        LocalPOTable.Columns.Add("Tax")
        LocalPOTable.Columns.Add("Total")
        LocalPOTable.Columns.Add("Qty Received")
        LocalPOTable.Columns.Add("Qty Open")
        LocalPOTable.Columns.Add("Qty Stock")
        ' Saved po_data is written from this table and read back into it by DisplayCurrentPO, so
        ' the table name has to stay the same.
        LocalPOTable.TableName = "LOCAL_PO"
        'bind localPOTable to POGrid
        POGrid.DataSource = LocalPOTable
        'hide id column
        POGrid.Columns(0).Visible = False
        'set column widths
        POGrid.Columns(1).Width = 40
        POGrid.Columns(2).Width = 40
        POGrid.Columns(3).Width = 100
        POGrid.Columns(4).Width = 300
        POGrid.Columns(5).Width = 60
        POGrid.Columns(6).Width = 60
        POGrid.Columns(7).Width = 60
        POGrid.Columns(8).Width = 60
        POGrid.Columns(9).Width = 60
        POGrid.Columns(10).Width = 60
        POGrid.Columns(11).Width = 60
        'set column alignment
        vat_cell_style = New DataGridViewCellStyle
        vat_cell_style.Alignment = DataGridViewContentAlignment.MiddleRight
        POGrid.Columns(5).DefaultCellStyle = vat_cell_style
        POGrid.Columns(6).DefaultCellStyle = vat_cell_style
        POGrid.Columns(7).DefaultCellStyle = vat_cell_style
        POGrid.Columns(8).DefaultCellStyle = vat_cell_style
        POGrid.Columns(9).DefaultCellStyle = vat_cell_style
        POGrid.Columns(10).DefaultCellStyle = vat_cell_style
        POGrid.Columns(11).DefaultCellStyle = vat_cell_style
        'set column permissions
        POGrid.Columns(1).ReadOnly = True
        POGrid.Columns(2).ReadOnly = True
        POGrid.Columns(3).ReadOnly = True
        POGrid.Columns(4).ReadOnly = True
        POGrid.Columns(5).ReadOnly = True
        POGrid.Columns(6).ReadOnly = True
        POGrid.Columns(7).ReadOnly = True
        POGrid.Columns(8).ReadOnly = True
        POGrid.Columns(9).ReadOnly = True
        POGrid.Columns(10).ReadOnly = True
        POGrid.Columns(11).ReadOnly = True
        'set column headers
        POGrid.Columns(7).HeaderText = Settings.Rows(0)("tax_label")
        'set order total name to relative tax name
        lab_tax_total.Text = Settings.Rows(0)("tax_label") & ":"
        'set save required to false
        SaveRequired = False
        'cursor
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btn_import_reorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_import_reorder.Click
        'Imports datatable from reorder report into current po grid
        Dim myrow As DataRow          'destination datarow in new po gridrow
        Dim srcrow As DataRow         'source row from re-order report
        Dim stockrow As DataRow       'stock row matching item code from src row
        'check reorder data is available and a specific supplier is selected in the obtaining reorder report
        If IsNothing(ReorderPOTable) Then
            MsgBox("No reorder data is available!  Please run the reorder report first.", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' A supplier-specific report is required because an order belongs to one supplier, and
        ' save reads CurrentSupplier.
        If reports.IsSpecificSupplier = False Then
            MsgBox("No specific supplier is selected in the reorder report!  Please run a supplier specific reorder report.", MsgBoxStyle.Information)
            Exit Sub
        End If
        'clear po grid
        LocalPOTable.Rows.Clear()
        'loop reorder po table and insert rows into new po grid
        For Each srcrow In ReorderPOTable.Rows
            myrow = LocalPOTable.NewRow
            ' The reorder report's Code is the stock item_id. The Code shown in the grid is
            ' replaced below with the supplier's own code.
            myrow("item_id") = srcrow("Code")
            myrow("Line") = srcrow("Line")
            myrow("Qty") = srcrow("Qty")
            ' Every imported code must exist in Stock; the first match is used.
            stockrow = Stock.Select("item_id='" & srcrow("code") & "'")(0)
            ' A supplier code of "-1" means none is set, and it is shown blank.
            If Not stockrow("item_supplier_code") = "-1" Then
                myrow("Code") = stockrow("item_supplier_code")
            Else
                myrow("Code") = ""
            End If
            myrow("Description") = stockrow("item_description")
            ' Received and Qty Stock start at 0, so ComputePO leaves the full Qty open.
            myrow("Qty Received") = 0
            myrow("Qty Stock") = 0
            LocalPOTable.Rows.Add(myrow)
        Next
        'compute po lines
        ComputePO()
        'compute totals
        ComputeTotals()
        'set supplier name
        If ReorderSupplier > 0 Then
            'specific supplier
            CurrentSupplier = Suppliers.Select("supplier_id=" & ReorderSupplier)(0)
            txt_supplier.Text = CurrentSupplier("supplier_name")
        Else
            'unknown supplier
            txt_supplier.Clear()
            CurrentSupplier = Nothing
        End If
        'set order state to 0: in progress
        cb_state.SelectedIndex = 0
        'get order number
        GetPONumeric()
        txt_po_number.Text = CurrentPONumeric
        'set order creator
        If terminal_screen.logged_in > -1 Then
            ' logged_in of -1 means no user is signed in.
            txt_name.Text = terminal_screen.ds.Tables("users").Select("user_id=" & terminal_screen.logged_in)(0)("user_display_name")
        Else
            txt_name.Clear()
        End If
        'set timestamp
        txt_time.Text = Now
        'clear notes and display them for supplier entry (default notes box)
        txt_notes.Clear()
        TempSupplierNote = ""
        TempInternalNote = ""
        ' Both note holders are cleared first, so the toggle shows an empty internal note
        ' whichever note was visible.
        btn_notes_internal.PerformClick()
        'set current po datarow to nothing (new po)
        CurrentPO = Nothing
        'set save required to true
        SaveRequired = True
    End Sub

    Private Sub GetPONumeric()
        'obtains current PONumeric from last created
        Dim ExistingPOCase As Integer = 0
        Dim PORow As DataRow
        Dim FirstOrderNumber As String
        ' Only the first order ever prompts. An empty or cancelled entry, a decimal, or a value of
        ' 0 or less falls back to 1001.
        If PurchaseOrders.Rows.Count = 0 Then
            'no purchase orders currently exist so ask user for starting numeric
            'This is required in case the storeowner does not wish to start numeric from 0001.
            FirstOrderNumber = InputBox("As this is the first time you have created a purchase order you will need to specify what order number you wish to start from." & vbNewLine & vbNewLine & "For example your existing order system may have order number 785 as its last entry.  You would therefore want DalvoRia to start its first order at order number 786." & vbNewLine & vbNewLine & "What order number would you like to start from?", "Select First PO Number", "1001")
            'check for valid number
            If IsNumeric(FirstOrderNumber) Then
                'check for '.' in string (isnumeric allows decimals but we only want an integer!)
                If Not FirstOrderNumber.Contains(".") And FirstOrderNumber > 0 Then
                    ' For example, entering "786" starts numbering at 786.
                    CurrentPONumeric = Int(FirstOrderNumber)
                Else
                    'if the number is not an integer then default to 1001 to fix input error
                    CurrentPONumeric = 1001
                End If
            Else
                'if the number is not numeric then default to 1001 to fix input error
                CurrentPONumeric = 1001
            End If
        Else
            'purchase orders exist so find highest numeric
            For Each PORow In PurchaseOrders.Rows
                ' The next number is one above the highest in the loaded table; orders 1001 and
                ' 1005 give 1006.
                If PORow("po_number") > ExistingPOCase Then
                    ExistingPOCase = PORow("po_number")
                End If
            Next
            'increment highest numeric to generate new numeric!
            CurrentPONumeric = ExistingPOCase + 1
        End If
    End Sub

    Private Sub ComputePO()
        'compute po line data
        Dim PriceLine, TaxLine As Decimal
        Dim SrcRow As DataRow
        Dim StockRow As DataRow
        For Each SrcRow In LocalPOTable.Rows
            ' Every item_id must exist in Stock. Cost and tax rate come from the current stock
            ' record each time this runs.
            StockRow = Stock.Select("item_id='" & SrcRow("item_id") & "'")(0)
            'get current unit cost
            If StockRow("item_cost_incvat") > 0 Then
                ' Unit Price shows 3 decimals, and shows 0.000 when the cost is 0 or less.
                SrcRow("Unit Price") = String.Format("{0:f3}", StockRow("item_cost_incvat"))
            Else
                SrcRow("Unit Price") = String.Format("{0:f3}", 0)
            End If
            'compute line price
            PriceLine = String.Format("{0:f}", SrcRow("Qty") * StockRow("item_cost_incvat"))
            'compute tax
            TaxLine = String.Format("{0:f}", SrcRow("Qty") * StockRow("item_cost_incvat") * (StockRow("item_tax_rate") / 100))
            'save data back to datarow
            SrcRow("Line Price") = PriceLine
            ' Line Price and Tax are each rounded to 2 places before Total is formed. Example: Qty
            ' 3 at 2.499 with 20% tax gives 7.497 → 7.50 and 1.4994 → 1.50, so Total is 9.00.
            SrcRow("Tax") = TaxLine
            SrcRow("Total") = PriceLine + TaxLine
            'compute open vs closed quantities
            If IsNumeric(SrcRow("Qty Received")) Then
                ' Qty Open is Qty minus Qty Received. A non-numeric received value is reset to 0,
                ' which leaves the whole Qty open.
                SrcRow("Qty Open") = SrcRow("Qty") - SrcRow("Qty Received")
            Else
                SrcRow("Qty Open") = SrcRow("Qty")
                SrcRow("Qty Received") = 0
            End If
        Next
    End Sub

    Private Sub ComputeTotals()
        'computes overall po totals. compute po first!
        'initialise values
        Dim TempSubTotal, TempTotalTax, TempOrderTotal As Decimal
        Dim SrcRow As DataRow
        For Each SrcRow In LocalPOTable.Rows
            ' Call this after ComputePO, since it sums that method's strings. An empty order shows
            ' 0.00 throughout.
            TempSubTotal += SrcRow("Line Price")
            TempTotalTax += SrcRow("Tax")
            TempOrderTotal += CDec(SrcRow("Line Price")) + CDec(SrcRow("Tax"))
        Next
        'set labels to total value
        txt_sub_total.Text = String.Format("{0:f}", TempSubTotal)
        txt_tax.Text = String.Format("{0:f}", TempTotalTax)
        txt_total.Text = String.Format("{0:f}", TempOrderTotal)
    End Sub

    Private Sub POGrid_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles POGrid.CellValueChanged
        'handles data validation when a cell value changes
        'check if qty required column (2)
        If e.ColumnIndex = 2 Then
            ' Column 2 is Qty. A non-numeric entry is put back to the value captured in
            ' POGrid_CellEnter.
            If Not IsNumeric(LocalPOTable.Rows(e.RowIndex)(e.ColumnIndex)) Then
                'if not numeric then revert to previous value
                MsgBox("Value must be numeric!", MsgBoxStyle.Information)
                LocalPOTable.Rows(e.RowIndex)(e.ColumnIndex) = OldRequiredValue
                Exit Sub
            ElseIf LocalPOTable.Rows(e.RowIndex)(e.ColumnIndex) = 0 Then
                ' A quantity of 0 offers to delete the line, and answering No keeps it at 0.
                ' CellEnterEventDisable is raised first so POGrid_CellEnter does not read rows
                ' while one is being removed. The remaining lines are renumbered from 1 with three
                ' digits, e.g. "001", "002".
                If MsgBox("Delete Row?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    'if quantity required is 0 then delete row and cycle through line numbers
                    'update re-entry failsafe
                    CellEnterEventDisable = True
                    'remove row
                    LocalPOTable.Rows(e.RowIndex).Delete()
                    'cycle and amend line items
                    Dim x As Integer = 1
                    Dim DestRow As DataRow
                    For Each DestRow In LocalPOTable.Rows
                        DestRow("Line") = x.ToString.PadLeft(3, "0")
                        x += 1
                    Next
                End If
            End If
        End If
        'check if qty received column (9)
        If e.ColumnIndex = 9 Then
            ' Column 9 is Qty Received. A non-numeric entry is put back to the value captured on
            ' entry.
            If Not IsNumeric(LocalPOTable.Rows(e.RowIndex)(e.ColumnIndex)) Then
                'if not numeric then revert to previous value
                MsgBox("Value must be numeric!", MsgBoxStyle.Information)
                LocalPOTable.Rows(e.RowIndex)(e.ColumnIndex) = OldReceivedValue
                Exit Sub
            Else
                'warn if receive qty is greater than order qty
                If Val(LocalPOTable.Rows(e.RowIndex)(e.ColumnIndex)) > Val(LocalPOTable.Rows(e.RowIndex)(2)) Then
                    ' This is only a warning; the larger figure is kept.
                    MsgBox("Warning - The received quantity is greater than the order quantity!", MsgBoxStyle.Information)
                End If
                'update qty stock field
                If IsNumeric(LocalPOTable.Rows(e.RowIndex)("Qty Stock")) Then
                    ' Qty Stock moves by the change in received quantity. Example: 3 to 5 adds 2,
                    ' and 5 to 1 takes off 4. OldReceivedValue then takes the new value, so a
                    ' further edit counts from it.
                    LocalPOTable.Rows(e.RowIndex)("Qty Stock") += LocalPOTable.Rows(e.RowIndex)("Qty Received") - OldReceivedValue
                Else
                    LocalPOTable.Rows(e.RowIndex)("Qty Stock") = LocalPOTable.Rows(e.RowIndex)("Qty Received") - OldReceivedValue
                End If
                'set old received value to new received value
                OldReceivedValue = LocalPOTable.Rows(e.RowIndex)("Qty Received")
            End If
        End If
        'update po and totals
        ComputePO()
        ' ComputeTotals reads the Line Price and Tax values that ComputePO has just written, so
        ' this order matters.
        ComputeTotals()
        POGrid.Refresh()
        'set save required to true
        SaveRequired = True
        'reset cell enter failsafe
        CellEnterEventDisable = False
    End Sub

    ''' <summary>
    ''' Saving from here sets AllowOverwrite, so btn_save skips its overwrite prompt.
    ''' </summary>
    Private Sub btn_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exit.Click
        'Exit form
        Dim SOHFieldsComplete As Boolean
        Dim DestRow As DataRow
        'check for finished PO and save if required
        If SaveRequired Then
            'save is required
            If MsgBox("Current order is unsaved!  Do you wish to save now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                'save checks out overwrite therefore required...
                AllowOverwrite = True
                'save!
                btn_save.PerformClick()
            End If
        End If
        'pre-check if SOH fields are complete in PO
        SOHFieldsComplete = False
        ' Any row with Qty Stock above 0 means received units are still to be added. Choosing to
        ' add them closes the form after the update saves; declining leaves the form open.
        For Each DestRow In LocalPOTable.Rows
            If DestRow("Qty Stock") > 0 Then
                SOHFieldsComplete = True
                Exit For
            End If
        Next
        'if SOH fields are completed add items to stock...
        If SOHFieldsComplete Then
            'Offer update...
            If MsgBox("The current order has items ready to place into stock.  Do you wish to add these to stock now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                'disable buttons whilst submitting data and perform the db update
                btn_import_reorder.Enabled = False
                btn_save.Enabled = False
                btn_open.Enabled = False
                btn_email.Enabled = False
                txt_notes.Enabled = False
                txt_name.Enabled = False
                btn_add_stock.Enabled = False
                'set flag to exit form after update is complete
                ExitAfterUpdate = True
                'perform update
                stock_update_worker.RunWorkerAsync()
            End If
        Else
            'no fields are ready so close updates normally
            Me.Close()
        End If
    End Sub

    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click
        'Saves order to database
        Dim NewOrder As Boolean     'flag to determine if this is a new order
        Dim da_po_cb As OleDbCommandBuilder
        Dim NewRow As DataRow
        Dim LocalXMLData As IO.StringWriter
        'check local po table has row data
        If LocalPOTable.Rows.Count = 0 Then
            MsgBox("No order data exists!", MsgBoxStyle.Information)
            Exit Sub
        End If
        'save current notes to transient note store
        If btn_notes_supplier.BackColor = Color.LightGreen Then
            ' The visible note is stored in whichever holder its button marks green, so both notes
            ' save their current text.
            TempSupplierNote = txt_notes.Text
        Else
            TempInternalNote = txt_notes.Text
        End If
        'reset flags
        NewOrder = False
        'set up command builder and update record
        da_po_cb = New OleDbCommandBuilder(da_po)
        ' A new order row takes CurrentPONumeric and needs CurrentSupplier to be set.
        If IsNothing(CurrentPO) Then
            NewRow = PurchaseOrders.NewRow
            NewRow("po_number") = CurrentPONumeric
            NewRow("po_time") = txt_time.Text
            NewRow("po_supplier") = CurrentSupplier("supplier_id")
            NewRow("po_buyer") = txt_name.Text
            NewRow("po_state") = cb_state.SelectedIndex
            NewRow("po_notes") = TempInternalNote
            NewRow("po_supplier_notes") = TempSupplierNote
            LocalXMLData = New IO.StringWriter
            ' The grid is stored in po_data as XML without a schema, and DisplayCurrentPO reads it
            ' back into LocalPOTable.
            LocalPOTable.WriteXml(LocalXMLData, XmlWriteMode.IgnoreSchema, False)
            NewRow("po_data") = LocalXMLData.ToString
            'add new row to purchase order dt
            PurchaseOrders.Rows.Add(NewRow)
            NewOrder = True
        Else
            'update pre-save meta-check (overwrite check)
            If Not AllowOverwrite Then
                ' AllowOverwrite skips this prompt once and is cleared straight after.
                If MsgBox("Purchase order exists!  Overwrite?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            AllowOverwrite = False
            'update po
            CurrentPO("po_number") = CurrentPONumeric
            CurrentPO("po_time") = txt_time.Text
            CurrentPO("po_supplier") = CurrentSupplier("supplier_id")
            CurrentPO("po_buyer") = txt_name.Text
            CurrentPO("po_state") = cb_state.SelectedIndex
            CurrentPO("po_notes") = TempInternalNote
            CurrentPO("po_supplier_notes") = TempSupplierNote
            LocalXMLData = New IO.StringWriter
            LocalPOTable.WriteXml(LocalXMLData, XmlWriteMode.IgnoreSchema, False)
            CurrentPO("po_data") = LocalXMLData.ToString
        End If
        'attempt to commit changes to db
        Try
            da_po.Update(PurchaseOrders)
            'notify if changes are not automated
            If IsNothing(CurrentPO) Then MsgBox("Purchase order saved successfully!", MsgBoxStyle.Information)
            'mark save required to false
            SaveRequired = False
        Catch ex As exception
            'dataset error
            MsgBox("An error occurred whilst saving the selected purchase order!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        'refresh order db in memory (busy store updates)
        sql = "SELECT * FROM purchase_orders"
        ' PurchaseOrders is reloaded after every save, whether or not it succeeded. This picks up
        ' ids assigned by the database and orders saved elsewhere.
        da_po = New OleDbDataAdapter(sql, con)
        PurchaseOrders = New DataTable
        da_po.Fill(PurchaseOrders)
        'set current po if required
        If NewOrder Then
            ' A new order is taken as the last row of the reload; an existing one is found again
            ' by po_id.
            CurrentPO = PurchaseOrders.Rows(PurchaseOrders.Rows.Count - 1)
        Else
            'set current order to updated row
            CurrentPO = PurchaseOrders.Select("po_id=" & CurrentPO("po_id"))(0)
        End If
        'redisplay current po data
        DisplayCurrentPO()
    End Sub

    Private Sub btn_open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_open.Click
        'Recalls an existing order from database
        Dim po_selector As po_select
        'check for changes to current order before opening new order
        If SaveRequired Then
            If MsgBox("Current order is unsaved!  Do you wish to save now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Choosing to save here leaves without opening, so Open must be clicked again.
                btn_save.PerformClick()
                Exit Sub
            End If
        End If
        'security checked passed if here, get the po id
        po_selector = New po_select
        po_selector.ShowDialog()
        ' ReturnedPOID stays Nothing when the selector closes without a choice. OrderIsOpening is
        ' held while the order is shown, so the state handler skips its prompt and the text boxes
        ' do not mark the order unsaved.
        If Not IsNothing(po_selector.ReturnedPOID) Then
            'received purchase order id from selector so set internal note as default notice
            'select current po data set
            CurrentPO = PurchaseOrders.Select("po_id=" & po_selector.ReturnedPOID)(0)
            'set internal note to displayed
            btn_notes_internal.BackColor = Color.LightGreen
            ' An opened order shows its internal note first.
            btn_notes_supplier.BackColor = Color.Transparent
            'set open order flag
            OrderIsOpening = True
            'display current po
            DisplayCurrentPO()
        End If
        po_selector.Dispose()
        'set total fields
        ComputeTotals()
        're-set open order flag
        OrderIsOpening = False
        'mark save as not required as opening an order should not make any changes
        SaveRequired = False
    End Sub

    Private Sub DisplayCurrentPO()
        'Displays current po data
        'preparing xml data for internal po table
        Dim XmlData As String = CurrentPO("po_data")
        Dim SRXml As New System.IO.StringReader(XmlData)
        ' Clearing first means the grid holds only the opened order's lines.
        LocalPOTable.Clear()
        LocalPOTable.ReadXml(SRXml)
        'populate supplier data
        CurrentSupplier = Suppliers.Select("supplier_id=" & CurrentPO("po_supplier"))(0)
        'update fields with current data
        txt_supplier.Text = CurrentSupplier("supplier_name")
        ' Setting the state runs cb_state_SelectedIndexChanged again, which applies that state's
        ' editable columns.
        cb_state.SelectedIndex = CurrentPO("po_state")
        txt_po_number.Text = CurrentPO("po_number")
        CurrentPONumeric = CurrentPO("po_number")
        txt_name.Text = CurrentPO("po_buyer")
        txt_time.Text = CurrentPO("po_time")
        TempSupplierNote = CurrentPO("po_supplier_notes")
        TempInternalNote = CurrentPO("po_notes")
        ' Both holders are loaded; the box shows the note whose button is green.
        If btn_notes_internal.BackColor = Color.LightGreen Then
            txt_notes.Text = CurrentPO("po_notes")
        Else
            txt_notes.Text = CurrentPO("po_supplier_notes")
        End If
    End Sub

    Private Sub cb_state_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_state.SelectedIndexChanged
        'sets up the grid appropriately according to which item is selected
        Dim vat_editable_green_cell_style As New DataGridViewCellStyle
        vat_editable_green_cell_style.BackColor = Color.LightGreen
        vat_editable_green_cell_style.Alignment = DataGridViewContentAlignment.MiddleLeft
        Dim vat_editable_green_cell_style_right_align As New DataGridViewCellStyle
        vat_editable_green_cell_style_right_align.BackColor = Color.LightGreen
        vat_editable_green_cell_style_right_align.Alignment = DataGridViewContentAlignment.MiddleRight
        Dim vat_editable_white_cell_style As New DataGridViewCellStyle
        vat_editable_white_cell_style.BackColor = Color.White
        vat_editable_white_cell_style.Alignment = DataGridViewContentAlignment.MiddleLeft
        Dim vat_editable_white_cell_style_right_align As New DataGridViewCellStyle
        vat_editable_white_cell_style_right_align.BackColor = Color.White
        vat_editable_white_cell_style_right_align.Alignment = DataGridViewContentAlignment.MiddleRight
        Dim myrow As DataRow
        'reset all editable white cell styles
        POGrid.Columns(2).DefaultCellStyle = vat_editable_white_cell_style 'qty required
        POGrid.Columns(9).DefaultCellStyle = vat_editable_white_cell_style_right_align 'received
        'reset all readonly
        POGrid.Columns(2).ReadOnly = True
        POGrid.Columns(9).ReadOnly = True
        'disable add to stock button
        btn_add_stock.Enabled = False
        'pre-check if the current order has been saved and if an order state is selected for a new order
        If cb_state.SelectedIndex > 0 Then
            'state select is greater than 0, prescreen current state and check which state the current order is in
            If IsNothing(CurrentPO) Then
                MsgBox("You must save the current order before incrementing the order status.", MsgBoxStyle.Information)
                ' Assigning PreviousOrderState enters this handler again, which reapplies that
                ' state's permissions before this call exits.
                cb_state.SelectedIndex = PreviousOrderState
                Exit Sub
            End If
        End If
        'check if an attempt to roll back order state
        If cb_state.SelectedIndex <= 3 Then
            'this is only applicable to states 3 and lower (after that the order has been delivered)
            If Not IsNothing(CurrentPO) Then
                'if current po state is 4 then the order has gone past the point where the option to roll back is unavailable
                If CurrentPO("po_state") > 3 Then
                    ' This uses the saved po_state, not the combo value. Once a saved order has
                    ' reached Goods Delivered or Order Closed, it cannot go back to state 3 or
                    ' below.
                    MsgBox("This order has already been delivered!  You cannot decrement it's order status.", MsgBoxStyle.Information)
                    cb_state.SelectedIndex = PreviousOrderState
                    Exit Sub
                End If
            End If
        End If
        'pre-check complete, set permissions accordingly
        Select Case cb_state.SelectedIndex
            Case 0, 1
                'in progress and placed orders allow the required qty to be edited
                POGrid.Columns(2).ReadOnly = False
                POGrid.Columns(2).DefaultCellStyle = vat_editable_green_cell_style
            Case 2, 3
                'do not allow firther edits after order placed state
            Case 4
                'when we get to goods delivered we make the received qty permanently editable
                POGrid.Columns(9).ReadOnly = False
                POGrid.Columns(9).DefaultCellStyle = vat_editable_green_cell_style_right_align
                'enable add to stock
                btn_add_stock.Enabled = True
                'if this is not an order opening (state will already be set in received qty) and the received qty is blank the we offer to auto-set the qty for us
                If Not OrderIsOpening Then
                    ' The auto-complete prompt is skipped while an order is opening, because the
                    ' received figures are already in the loaded grid.
                    If MsgBox("At this stage the order manager can automatically complete all received quantities if you are sure that ALL items have been received." & vbNewLine & vbNewLine & "Alternatively you can go through each item line and enter the received quantities manually." & vbNewLine & vbNewLine & "Do you wish to auto complete this order now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        For Each myrow In LocalPOTable.Rows
                            'set received = order and move open to stock and zero open
                            myrow("Qty Received") = myrow("Qty")
                            ' Moves each row's open units into Qty Stock. Example: Qty 10,
                            ' received 6, open 4 and Qty Stock 6 (not yet added) become received
                            ' 10, Qty Stock 10, open 0. If the 6 had already been added, Qty Stock
                            ' was 0 and becomes 4.
                            myrow("Qty Stock") = Val(myrow("Qty Open")) + Val(myrow("Qty Stock"))
                            myrow("Qty Open") = 0
                        Next
                        'Purchase completed, offer to add to stock...
                        If MsgBox("Add this order to stock?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            stock_update_worker.RunWorkerAsync()
                        End If
                    End If
                End If
            Case 5
                'order can only be closed when there are no open quantities...
                For Each myrow In LocalPOTable.Rows
                    ' Rows with DBNull in either quantity are skipped by the close check.
                    If Not IsDBNull(myrow("Qty Open")) And Not IsDBNull(myrow("Qty Stock")) Then
                        If myrow("Qty Open") > 0 Then
                            MsgBox("Order cannot be closed whilst there are open quantities!", MsgBoxStyle.Information)
                            cb_state.SelectedIndex = PreviousOrderState
                            Exit Sub
                        ElseIf myrow("Qty Stock") > 0 Then
                            MsgBox("Order cannot be closed whilst stock is still waiting to be submitted to stock!", MsgBoxStyle.Information)
                            cb_state.SelectedIndex = PreviousOrderState
                            Exit Sub
                        End If
                    End If
                Next
        End Select
        'raise save required
        If Not OrderIsOpening And Not PreviousOrderState = cb_state.SelectedIndex Then
            ' Only a user change to a different state marks the order unsaved; changes made while
            ' opening do not.
            SaveRequired = True
        End If
    End Sub

    Private Sub btn_email_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_email.Click
        'Resolve supplier email address first
        If IsNothing(CurrentSupplier) Or LocalPOTable.Rows.Count = 0 Then
            Exit Sub
        End If
        'pre-check if current order is saved
        If IsNothing(CurrentPO) Then
            MsgBox("The current purchase order has not yet been saved.  Please save this order before sending.", MsgBoxStyle.Information)
            Exit Sub
        End If
        'disable buttons whilst submitting data and perform the db update
        btn_import_reorder.Enabled = False
        btn_save.Enabled = False
        btn_open.Enabled = False
        btn_email.Enabled = False
        txt_notes.Enabled = False
        txt_name.Enabled = False
        cb_state.Enabled = False
        btn_add_stock.Enabled = False
        'activate html worker
        html_worker.RunWorkerAsync()
    End Sub

    Private Sub html_worker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles html_worker.DoWork
        'Builds email and sends to current supplier email address if exists, orders option on supplier record
        Dim HTMLContence As String = ""
        ' Progress goes through ProgressChanged so the bar and label are changed on the UI thread.
        html_worker.ReportProgress(0, 0)
        html_worker.ReportProgress(1, "Building HTML order email.  Please wait...")
        ' The pauses only keep each status message on screen long enough to read.
        Threading.Thread.Sleep(600)
        'create html data table for order template
        Dim SrcRow As DataRow
        Dim SrcCol As DataColumn
        'begin building order email
        Try
            For Each SrcRow In LocalPOTable.Rows
                For Each SrcCol In LocalPOTable.Columns
                    Select Case SrcCol.ColumnName
                        Case "Line"
                            HTMLContence &= "  <td>" & SrcRow("Line") & "</td>" & vbNewLine
                        Case "Qty"
                            HTMLContence &= "  <td>" & SrcRow("Qty") & "</td>" & vbNewLine
                        Case "Code"
                            HTMLContence &= "  <td>" & SrcRow("Code") & "</td>" & vbNewLine
                        Case "Description"
                            HTMLContence &= "  <td>" & SrcRow("Description") & "</td>" & vbNewLine
                        Case "Unit Price"
                            HTMLContence &= "  <td><div align=""right"">" & SrcRow("Unit Price") & "</td>" & vbNewLine
                        Case "Line Price"
                            HTMLContence &= "  <td><div align=""right"">" & SrcRow("Line Price") & "</td>" & vbNewLine
                        Case "Tax"
                            HTMLContence &= "  <td><div align=""right"">" & SrcRow("Tax") & "</td>" & vbNewLine
                        Case "Total"
                            ' Total is the last emitted column in LocalPOTable's order, so it
                            ' closes the table row; moving it would move the row end. Only Line to
                            ' Total are written out. item_id and the received, open and stock
                            ' columns stay out of the email.
                            HTMLContence &= "  <td><div align=""right"">" & SrcRow("Total") & "</td>" & vbNewLine & "</tr>" & vbNewLine
                    End Select
                Next
            Next
        Catch ex As exception
            MsgBox("An error occurred whilst building the HTML order data table!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        'get the order email template from the supplier record if one is specified otherwise revert to the default order template in the programme\working folder
        Dim OrderTemplate As String = ""
        Try
            ' An empty supplier template path falls back to Working\POTemplate.html under the
            ' program path. Any read failure stops the email.
            If String.IsNullOrEmpty(CurrentSupplier("supplier_orders_template")) Then
                Dim TemplateFile As String = terminal_screen.path & "\Working\POTemplate.html"
                Dim sr As New System.IO.StreamReader(TemplateFile)
                OrderTemplate = sr.ReadToEnd()
            Else
                Dim TemplateFile As String = CurrentSupplier("supplier_orders_template")
                Dim sr As New System.IO.StreamReader(TemplateFile)
                OrderTemplate = sr.ReadToEnd()
            End If
        Catch ex As Exception
            MsgBox("An error occurred whilst reading the HTML order template.  Please ensure the correct template file is specified in the supplier's record." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
            Exit Sub
        End Try
        'check template credit field is included (this is a warning for any HTML newbies who attempt to modify the default template) 
        If OrderTemplate.Contains("<!--trK74as88-->") Then
            If Not OrderTemplate.Contains("This purchase order was generated automatically by DalvoRia Stock Control") Or Not OrderTemplate.Contains("<!--SOFTWARE_URL-->") Then
                MsgBox("You appear to be using the default purchase order template but some of the required page content or formatting is missing." & vbNewLine & vbNewLine & "Please ensure that the DalvoRia credit line is in place at the bottom of the template page as per the original template file.", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If
        'begin building email according to supplier preference
        html_worker.ReportProgress(0, 30)
        Threading.Thread.Sleep(500)
        'save the current supplier note to temp store if appropriate
        If btn_notes_supplier.BackColor = Color.LightGreen Then
            TempSupplierNote = txt_notes.Text
        End If
        'firstly build the html address information cells
        Dim supplier_string As String = CurrentSupplier("supplier_name") & "<br>" & CurrentSupplier("supplier_address").Replace(vbCrLf, "<br>") & "<br>" & CurrentSupplier("supplier_postcode")
        Dim customer_string As String = Settings.Rows(0)("business_name") & "<br>" & Settings.Rows(0)("business_address").Replace(vbCrLf, "<br>")
        'and the terms
        Dim supplier_terms As String = CurrentSupplier("supplier_terms").Replace(vbCrLf, "<br>")
        'next replace the new line characters in the order notes with html break characters
        Dim supplier_notes As String = TempSupplierNote.Replace(vbCrLf, "<br>")
        'finally perform any variable amendments
        HTMLEmailData = OrderTemplate.Replace("<!--PO_NUMBER-->", CurrentPONumeric)
        HTMLEmailData = HTMLEmailData.Replace("<!--PO_DATE-->", txt_time.Text)
        HTMLEmailData = HTMLEmailData.Replace("<!--ACC_REF-->", CurrentSupplier("supplier_ref"))
        HTMLEmailData = HTMLEmailData.Replace("<!--SUPPLIER_ADDRESS-->", supplier_string)
        HTMLEmailData = HTMLEmailData.Replace("<!--CUSTOMER_ADDRESS-->", customer_string)
        HTMLEmailData = HTMLEmailData.Replace("<!--ORDER_NOTES-->", supplier_notes)
        HTMLEmailData = HTMLEmailData.Replace("<!--ORDER_CONTENCE-->", HTMLContence)
        ' Both spellings are replaced so templates written with either label work.
        HTMLEmailData = HTMLEmailData.Replace("<!--ORDER_CONTENTS-->", HTMLContence)  'added to fix spell check of HTML label identifier
        HTMLEmailData = HTMLEmailData.Replace("<!--EX_TAX_TOTAL-->", txt_sub_total.Text)
        HTMLEmailData = HTMLEmailData.Replace("<!--TAX_TOTAL-->", txt_tax.Text)
        HTMLEmailData = HTMLEmailData.Replace("<!--INC_TAX_TOTAL-->", txt_total.Text)
        HTMLEmailData = HTMLEmailData.Replace("<!--SUPPLIER_TERMS-->", supplier_terms)
        'set default reseller imagery/url
        Dim reseller_homepage As String = "www.vendor-site.example"
        Dim reseller_logo_url As String = "http://www.vendor-site.example/Public/Logos/dalvoria_100x100.jpg"
        'get reseller specific options
        Select Case My.Resources.ResellerID
            Case 1377
                reseller_homepage = "www.reseller-one.example"
            Case 2786
                reseller_homepage = "www.reseller-two.example"
                reseller_logo_url = "http://www.reseller-two.example/images/main/Logo-Order.png"
        End Select
        'set reseller specific options within template html
        HTMLEmailData = HTMLEmailData.Replace("<!--SOFTWARE_URL-->", reseller_homepage)
        'replace reseller specific graphic if this template is used...
        HTMLEmailData = HTMLEmailData.Replace("<!--HEADER_IMAGE_URL-->", reseller_logo_url)
        'all tasks complete, return worker progress
        html_worker.ReportProgress(0, 100)
        html_worker.ReportProgress(1, "Order email created!")
        Threading.Thread.Sleep(500)
        html_worker.ReportProgress(2, 0)
    End Sub

    Private Sub html_worker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles html_worker.ProgressChanged
        'Update worker progress
        Select Case e.ProgressPercentage
            Case 0 'progress bar update
                pb.Visible = True
                pb.Value = e.UserState
            Case 1 'label status update
                lab_status.Text = e.UserState
                lab_status.Visible = True
            Case 2 'launch send email worker
                'preview and send html data if required...
                Dim html_preview As New html_preview
                ' Sending only starts if the preview returns OK. The address comes from
                ' supplier_orders_email.
                html_preview.HTMLData = HTMLEmailData
                html_preview.Address = CurrentSupplier("supplier_orders_email")
                If html_preview.ShowDialog = Windows.Forms.DialogResult.OK Then
                    'disable buttons whilst submitting data and perform the db update
                    btn_import_reorder.Enabled = False
                    btn_save.Enabled = False
                    btn_open.Enabled = False
                    btn_email.Enabled = False
                    txt_notes.Enabled = False
                    txt_name.Enabled = False
                    cb_state.Enabled = False
                    btn_add_stock.Enabled = False
                    email_worker.RunWorkerAsync()
                End If
        End Select
    End Sub

    Private Sub html_worker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles html_worker.RunWorkerCompleted
        'Worker completed...
        lab_status.Visible = False
        pb.Visible = False
        'enable buttons
        btn_import_reorder.Enabled = True
        btn_save.Enabled = True
        btn_open.Enabled = True
        btn_email.Enabled = True
        txt_notes.Enabled = True
        txt_name.Enabled = True
        cb_state.Enabled = True
        btn_add_stock.Enabled = True
    End Sub

    Private Sub email_worker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles email_worker.DoWork
        'Sends order email to supplier
        'pre-check email address is in place
        If Not CurrentSupplier("supplier_orders_email").ToString.Contains("@") Then
            MsgBox("The chosen supplier does not have a valid orders email address!  Please check the supplier's record.", MsgBoxStyle.Information)
            Exit Sub
        End If
        email_worker.ReportProgress(0, 0)
        email_worker.ReportProgress(1, "Sending order email.  Please wait...")
        Threading.Thread.Sleep(500)
        'get smtp setting from datatable
        Dim ServerAddress, SenderAddress, SenderPassword As String
        ServerAddress = SMTPSettings.Rows(0)("server_address")
        SenderAddress = SMTPSettings.Rows(0)("email_account")
        SenderPassword = SMTPSettings.Rows(0)("email_password")
        email_worker.ReportProgress(0, 50)
        Threading.Thread.Sleep(500)
        'send email
        Try
            ' The subject reads "Purchase Order 1001" for order 1001. The body is the HTML built
            ' by html_worker.
            Dim msg As New Net.Mail.MailMessage(SenderAddress, CurrentSupplier("supplier_orders_email"), "Purchase Order " & CurrentPONumeric, HTMLEmailData)
            msg.IsBodyHtml = True
            Dim client As New System.Net.Mail.SmtpClient(ServerAddress)
            Dim id As New System.Net.NetworkCredential(SenderAddress, SenderPassword)
            client.Credentials = id
            'set SSL
            client.EnableSsl = SMTPSettings.Rows(0)("ssl_enable")
            client.Send(msg)
            'complete
            email_worker.ReportProgress(0, 100)
            email_worker.ReportProgress(1, "Email sent!")
            Threading.Thread.Sleep(500)
            ' Kind 3 is reported before kind 2, so the state is raised before the success message
            ' shows.
            email_worker.ReportProgress(3, 0)
            email_worker.ReportProgress(2, 0)
        Catch ex As Exception
            MsgBox("An error occurred whilst sending the order email!  Please ensure the supplier's orders email address is set in the supplier record and that you have correctly setup your SMTP settings in the 'Company' settings page." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub email_worker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles email_worker.ProgressChanged
        Select Case e.ProgressPercentage
            Case 0 'progress bar update
                pb.Visible = True
                pb.Value = e.UserState
            Case 1 'label status update
                lab_status.Text = e.UserState
                lab_status.Visible = True
            Case 2 'complete
                MsgBox("Email sent successfully!", vbOKOnly + vbInformation)
            Case 3 'update state
                ' Only an order still In Progress (0) moves to Order Placed (1); later states are
                ' left alone. Setting the index runs the state handler again, and it passes
                ' because an email already needs a saved order. Only po_state is written here, not
                ' the grid data.
                If cb_state.SelectedIndex < 1 Then
                    'if we are still in progress then set updated in db
                    cb_state.SelectedIndex = 1
                    Dim da_po_cb As New OleDbCommandBuilder(da_po)
                    CurrentPO("po_state") = cb_state.SelectedIndex
                    da_po.Update(PurchaseOrders)
                End If
        End Select
    End Sub

    Private Sub email_worker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles email_worker.RunWorkerCompleted
        'Worker completed...
        lab_status.Visible = False
        pb.Visible = False
        'enable buttons
        btn_import_reorder.Enabled = True
        btn_save.Enabled = True
        btn_open.Enabled = True
        btn_email.Enabled = True
        txt_notes.Enabled = True
        txt_name.Enabled = True
        cb_state.Enabled = True
        btn_add_stock.Enabled = True
    End Sub

    Private Sub stock_update_worker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles stock_update_worker.DoWork
        'add items to existing stock values
        'begin update
        stock_update_worker.ReportProgress(0, 0)
        stock_update_worker.ReportProgress(1, "Updating stock levels.  Please wait...")
        Threading.Thread.Sleep(300)
        'log in sys error log
        terminal_screen.WriteSysLog("<OM> Begin AmendStockLevels")
        ' Each start_timing opens a phase whose length the next report_time writes to the log.
        test_module.start_timing()
        'Sync to web server if enabled
        If terminal_screen.web_sync_enable Then
            'reset progress bar
            stock_update_worker.ReportProgress(0, 10)
            '...start web sync in with web server
            stock_update_worker.ReportProgress(1, "Contacting web server(s).  Please wait...")
            'Pre Web-Sync...
            'create web item string
            Dim items As String = ""
            Dim SrcRow As DataRow
            For Each SrcRow In LocalPOTable.Rows
                ' Builds a comma list of the order's item ids, e.g. "12,15,40" once the trailing
                ' comma is trimmed.
                items &= SrcRow("item_id") & ","
            Next
            'remove final ',' from string
            items = items.Trim(",")
            'update local to master if online control is enabled
            If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 0 Or terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 2 Then
                'report cycle as running
                Do
                    ' Retries until the sync succeeds or the user declines another try. Declining
                    ' only marks the status as failed; the local stock update still runs. Modes 0
                    ' and 2 call SyncLocal, while mode 1 sends the tag and item list joined by
                    ' "|".
                    stock_update_worker.ReportProgress(3, "EEO_REPORT_RUNNING")
                    If terminal_screen.EEOnlineModule.SyncLocal("WEB_MASTER", items) = False Then
                        If MsgBox(terminal_screen.EEOnlineModule.ErrorText & vbNewLine & vbNewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            stock_update_worker.ReportProgress(3, "EEO_REPORT_FAILED")
                            Exit Do
                        End If
                    Else
                        stock_update_worker.ReportProgress(3, "EEO_LOCAL_REPORT_SYNC_TIME")
                        Exit Do
                    End If
                Loop
            End If
            'update master to server if online control is enabled
            If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then
                'report cycle as running
                Do
                    stock_update_worker.ReportProgress(3, "EEO_REPORT_RUNNING")
                    If terminal_screen.EEOnlineModule.SendNetSync("WEB_MASTER|" & items) = False Then
                        If MsgBox(terminal_screen.EEOnlineModule.ErrorText & vbNewLine & vbNewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            stock_update_worker.ReportProgress(3, "EEO_REPORT_FAILED")
                            Exit Do
                        End If
                    Else
                        stock_update_worker.ReportProgress(3, "EEO_SERVER_REPORT_SYNC_TIME")
                        Exit Do
                    End If
                Loop
            End If
        End If
        stock_update_worker.ReportProgress(0, 30)
        terminal_screen.WriteSysLog("<OM> EEO Pre-sync time: " & test_module.report_time())
        test_module.start_timing()
        'Update local database
        'build stock list
        sql = "SELECT * FROM stock WHERE item_id = "
        Dim StockIDs As New List(Of String)
        Dim SqlRow As DataRow
        For Each SqlRow In LocalPOTable.Rows
            sql &= "? OR item_id = "
            StockIDs.Add(SqlRow("item_id").ToString)
        Next
        ' Trims the trailing " OR item_id = " (14 characters) that the loop leaves behind. With
        ' two rows the text becomes "SELECT * FROM stock WHERE item_id = ? OR item_id = ?". At
        ' least one order row is needed so a placeholder is left to keep.
        sql = sql.Remove(sql.Length - 14, 14)
        ' Allows six read attempts (y from 5 down to 0), with a 500 ms pause between them. After
        ' that it gives up and the whole stock update is abandoned.
        Dim y As Integer = 5
        Do While y >= 0
            Try
                da_stock = New OleDbDataAdapter(sql, con)
                For Each StockID As String In StockIDs
                    ' OLE DB parameters are positional, so values must be added in the same order
                    ' as the "?" marks. The name passed here is not used for matching.
                    da_stock.SelectCommand.Parameters.AddWithValue("?", StockID)
                Next
                Stock = New DataTable
                da_stock.Fill(Stock)
                Exit Do
            Catch ex As Exception
                If y > 0 Then
                    'try again
                    y -= 1
                    Threading.Thread.Sleep(500)
                Else
                    'give up
                    MsgBox("Error reading stock data during stock level update routine!" & vbNewLine & vbNewLine & ex.Message)
                    Exit Sub
                End If
            End Try
        Loop
        'update stock levels
        Dim stock_cb As OleDbCommandBuilder
        Dim row, itemrow As DataRow
        Dim concurrency_msg As DBConcurrencyException
        ' Makes up to eleven passes, counted with the form-level x. Only DBConcurrencyException is
        ' caught. The order's stock rows are then re-read and the Qty Stock additions are applied
        ' again to the fresh levels, so a level changed elsewhere in the meantime is not written
        ' over.
        For x = 0 To 10
            Try
                'update stock table
                stock_cb = New OleDbCommandBuilder(da_stock)
                For Each row In LocalPOTable.Rows
                    'check if item is in stock table and update stock level if required
                    itemrow = Stock.Select("item_id ='" & row("item_id") & "'")(0)
                    ' Only items with track_level set have their level raised, and a DBNull Qty
                    ' Stock adds nothing. Every item_id in the order must exist in Stock, since
                    ' Select(...)(0) takes the first match.
                    If itemrow("track_level") Then
                        'sell item stock level use level tracking...
                        If Not IsDBNull(row("Qty Stock")) Then itemrow("item_stock_level") += row("Qty Stock")
                    End If
                Next
                'update amended stock records
                da_stock.Update(Stock)
                Exit For
            Catch concurrency_msg
                'get updates
                da_stock = New OleDbDataAdapter(sql, con)
                For Each StockID As String In StockIDs
                    da_stock.SelectCommand.Parameters.AddWithValue("?", StockID)
                Next
                Stock = New DataTable
                da_stock.Fill(Stock)
                'go round again
            End Try
        Next
        stock_update_worker.ReportProgress(0, 60)
        terminal_screen.WriteSysLog("<OM> Local DB level update time: " & test_module.report_time())
        test_module.start_timing()
        'Sync to web server if enabled
        If terminal_screen.web_sync_enable Then
            'Pre Web-Sync...
            'create web item string
            Dim items As String = ""
            Dim SrcRow As DataRow
            For Each SrcRow In LocalPOTable.Rows
                items &= SrcRow("item_id") & ","
            Next
            'remove final ',' from string
            items = items.Trim(",")
            'update local to master if online control is enabled
            If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 0 Or terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 2 Then
                'report cycle as running
                Do
                    ' This second pass runs after the local levels are written and uses the
                    ' "EE_MASTER" tag. The pass before the update used "WEB_MASTER".
                    stock_update_worker.ReportProgress(3, "EEO_REPORT_RUNNING")
                    If terminal_screen.EEOnlineModule.SyncLocal("EE_MASTER", items) = False Then
                        If MsgBox(terminal_screen.EEOnlineModule.ErrorText & vbNewLine & vbNewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            stock_update_worker.ReportProgress(3, "EEO_REPORT_FAILED")
                            Exit Do
                        End If
                    Else
                        stock_update_worker.ReportProgress(3, "EEO_LOCAL_REPORT_SYNC_TIME")
                        Exit Do
                    End If
                Loop
            End If
            'update master to server if online control is enabled
            If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then
                'report cycle as running
                Do
                    stock_update_worker.ReportProgress(3, "EEO_REPORT_RUNNING")
                    If terminal_screen.EEOnlineModule.SendNetSync("EE_MASTER|" & items) = False Then
                        If MsgBox(terminal_screen.EEOnlineModule.ErrorText & vbNewLine & vbNewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            stock_update_worker.ReportProgress(3, "EEO_REPORT_FAILED")
                            Exit Do
                        End If
                    Else
                        stock_update_worker.ReportProgress(3, "EEO_SERVER_REPORT_SYNC_TIME")
                        Exit Do
                    End If
                Loop
            End If
        End If
        terminal_screen.WriteSysLog("<OM> EEO Post-sync time: " & test_module.report_time())
        test_module.start_timing()
        stock_update_worker.ReportProgress(0, 80)
        'reload stock db
        sql = "SELECT * FROM stock"
        da_stock = New OleDbDataAdapter(sql, con)
        ' Stock was narrowed to the order's items above. This fills it from the whole stock table
        ' so later lookups in ComputePO and the import can find any item.
        da_stock.Fill(Stock)
        terminal_screen.WriteSysLog("<OM> Stock DB reload time: " & test_module.report_time())
        stock_update_worker.ReportProgress(0, 100)
        Threading.Thread.Sleep(300)
        stock_update_worker.ReportProgress(2, 0)
    End Sub

    Private Sub stock_update_worker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles stock_update_worker.ProgressChanged
        Select Case e.ProgressPercentage
            Case 0 'progress bar update
                pb.Visible = True
                pb.Value = e.UserState
            Case 1 'label status update
                lab_status.Text = e.UserState
                lab_status.Visible = True
            Case 2 'complete update state
                ' Attaches generated commands to da_po for the save below.
                Dim da_po_cb As New OleDbCommandBuilder(da_po)
                Dim row As DataRow
                'set all stock qtys in po to zero
                For Each row In LocalPOTable.Rows
                    ' Qty Stock holds received units not yet added to stock. Zeroing it stops the
                    ' same units being added a second time. This must happen before state 5 is set
                    ' below, because the close check in cb_state_SelectedIndexChanged refuses an
                    ' order while any Qty Stock is above 0.
                    row("Qty Stock") = 0
                Next
                'determine if the order is finished based upon the open qty
                Dim r2 As DataRow
                ' The order counts as finished only when no row has Qty Open above 0. Setting
                ' state 5 then runs the state handler's close checks again.
                Dim finished As Boolean = True
                For Each r2 In LocalPOTable.Rows
                    If r2("Qty Open") > 0 Then
                        finished = False
                    End If
                Next
                'if order is finished then mark as complete state
                If finished Then cb_state.SelectedIndex = 5
                'save updated (stock) order data
                CurrentPO("po_state") = cb_state.SelectedIndex
                Dim LocalXMLData As New IO.StringWriter
                LocalPOTable.WriteXml(LocalXMLData, XmlWriteMode.IgnoreSchema, False)
                CurrentPO("po_data") = LocalXMLData.ToString
                'attempt to commit changes to db
                Try
                    da_po.Update(PurchaseOrders)
                    'mark save required to false (system state of save is now complete)
                    SaveRequired = False
                    'exit if necessary...
                    If ExitAfterUpdate Then Me.Close()
                Catch ex As exception
                    MsgBox("An error occurred during the automatic save process!  Please save this order manually.", MsgBoxStyle.Exclamation)
                End Try
            Case 3
                'report cycle update
                Select Case e.UserState
                    ' Kind 3 carries a sync status code in UserState and updates the main screen's
                    ' sync panel. Local passes show the current clock time; server passes show the
                    ' module's SyncTime.
                    Case "EEO_LOCAL_REPORT_SYNC_TIME"
                        'Last sync time from local report cycle
                        terminal_screen.lab_last_sync.Text = Format(Now, "HH:mm:ss")
                        terminal_screen.lab_eeonline_status.Text = "Ready..."
                        terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
                    Case "EEO_SERVER_REPORT_SYNC_TIME"
                        'Last sync time from server report cycle
                        terminal_screen.lab_last_sync.Text = terminal_screen.EEOnlineModule.SyncTime
                        terminal_screen.lab_eeonline_status.Text = "Ready..."
                        terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
                    Case "EEO_REPORT_RUNNING"
                        terminal_screen.lab_eeonline_status.Text = "Running. Please wait..."
                        terminal_screen.panel_eeo.BackColor = Color.Green  'change for server
                    Case "EEO_REPORT_FAILED"
                        terminal_screen.lab_eeonline_status.Text = "Last run failed!"
                        terminal_screen.panel_eeo.BackColor = Color.DarkRed  'change for server
                End Select
        End Select
    End Sub

    Private Sub stock_update_worker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles stock_update_worker.RunWorkerCompleted
        'Worker completed...
        lab_status.Visible = False
        pb.Visible = False
        'enable buttons
        btn_import_reorder.Enabled = True
        btn_save.Enabled = True
        btn_open.Enabled = True
        btn_email.Enabled = True
        txt_notes.Enabled = True
        txt_name.Enabled = True
        cb_state.Enabled = True
        btn_add_stock.Enabled = True
    End Sub

    Private Sub btn_add_stock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add_stock.Click
        'checks there is an order to add to stock and that the items can be added to stock and performs the update
        Dim OrderQuantitiesPresent As Boolean = False
        'pre screen the current order for data...for items than have arrived
        Dim SrcRow As DataRow
        For Each SrcRow In LocalPOTable.Rows
            ' A DBNull Qty Stock counts as nothing received.
            If Not IsDBNull(SrcRow("Qty Stock")) Then
                If SrcRow("Qty Stock") > 0 Then
                    OrderQuantitiesPresent = True
                End If
            End If
        Next
        'if none found then then alert and drop out
        If Not OrderQuantitiesPresent Then
            MsgBox("The selected order has not generated any stock additions.  Please ensure you have entered all relevant received item quantities.", MsgBoxStyle.Information)
            Exit Sub
        End If
        'quantities are available, ask user if they want to start the update
        If MsgBox("Do you wish to add the contence of this order into stock?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        'disable buttons whilst submitting data and perform the db update
        btn_import_reorder.Enabled = False
        btn_save.Enabled = False
        btn_open.Enabled = False
        btn_email.Enabled = False
        txt_notes.Enabled = False
        txt_name.Enabled = False
        btn_add_stock.Enabled = False
        cb_state.Enabled = False
        stock_update_worker.RunWorkerAsync()

    End Sub

    Private Sub POGrid_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles POGrid.CellEnter
        'Intercepts the cell enter event and stores the value for data validation purposes
        If CellEnterEventDisable Then Exit Sub 'failsafe during row deletion
        ' Captures the value on entry so CellValueChanged can revert a bad entry or work out the
        ' change in received quantity. Skipped while a row is being deleted.
        If e.ColumnIndex = 9 Then
            OldReceivedValue = LocalPOTable.Rows(e.RowIndex)(e.ColumnIndex)
        End If
        If e.ColumnIndex = 2 Then
            OldRequiredValue = LocalPOTable.Rows(e.RowIndex)(e.ColumnIndex)
        End If
    End Sub

    ''' <summary>
    ''' PreviousOrderState is recorded only here, when the list opens. The state handler uses it to
    ''' undo a refused change.
    ''' </summary>
    Private Sub cb_state_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_state.DropDown
        'Drop down event for purchase order status...
        'saves currently selected index to a value prior to the dropdown change action
        PreviousOrderState = cb_state.SelectedIndex
    End Sub

    Private Sub TimerColours_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerColours.Tick
        'This function cycles through the purchase order grid rows and sets the colour for open quantites and received quantities...
        'The colours are reset if the fields are 0...
        Dim RowX As DataGridViewRow
        ' Runs every 500 ms. The highlights apply only in Goods Delivered while the state list is
        ' closed; otherwise cells go back to white.
        For Each RowX In POGrid.Rows
            If cb_state.SelectedIndex = 4 And Not cb_state.DroppedDown And RowX.Cells("Qty Open").Value > 0 Then
                RowX.Cells("Qty Open").Style.BackColor = Color.Red
                RowX.Cells("Qty Open").Style.ForeColor = Color.White
            Else
                RowX.Cells("Qty Open").Style.BackColor = Color.White
                RowX.Cells("Qty Open").Style.ForeColor = Color.Black
            End If
            If cb_state.SelectedIndex = 4 And Not cb_state.DroppedDown And RowX.Cells("Qty Stock").Value > 0 Then
                RowX.Cells("Qty Stock").Style.BackColor = Color.Yellow
            Else
                RowX.Cells("Qty Stock").Style.BackColor = Color.White
            End If
        Next
    End Sub

    Private Sub txt_name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_name.TextChanged
        ' Edits made while an order is opening do not count as unsaved changes.
        If Not OrderIsOpening Then SaveRequired = True
    End Sub

    Private Sub txt_notes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_notes.TextChanged
        If Not OrderIsOpening Then SaveRequired = True
    End Sub

    Private Sub POGrid_CellStateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellStateChangedEventArgs) Handles POGrid.CellStateChanged
        'purchase order state logic sub for data editing and grid access control.
        'sets the permissions of which cells can be selected according to the POstate.
        Select Case cb_state.SelectedIndex
            ' Mirrors the ReadOnly columns set in cb_state_SelectedIndexChanged: column 2 in
            ' states 0 and 1, column 9 in state 4. The two must be kept in step. Every other cell
            ' is deselected.
            Case 0, 1
                'When in the "New" or "Placed" stage (0,1) only the 'qty required' field can be selected.
                If Not e.Cell.ColumnIndex = 2 Then e.Cell.Selected = False
            Case 4
                'When in the "delivered" state allow the 'qty received' field as the only selectable field
                If Not e.Cell.ColumnIndex = 9 Then e.Cell.Selected = False
            Case Else
                'in all other cases disable editing all fields.
                e.Cell.Selected = False
        End Select
        
    End Sub

    Private Sub btn_notes_internal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_notes_internal.Click
        ' The green back colour is the only record of which note the box shows, and save and the
        ' email worker read it too. Switching stores the visible text into the other note's holder
        ' before loading this one.
        If btn_notes_internal.BackColor = Color.LightGreen Then Exit Sub
        btn_notes_internal.BackColor = Color.LightGreen
        btn_notes_supplier.BackColor = Color.Transparent
        TempSupplierNote = txt_notes.Text
        txt_notes.Text = TempInternalNote
        txt_notes.Focus()
    End Sub

    Private Sub btn_notes_supplier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_notes_supplier.Click
        If btn_notes_supplier.BackColor = Color.LightGreen Then Exit Sub
        btn_notes_internal.BackColor = Color.Transparent
        btn_notes_supplier.BackColor = Color.LightGreen
        TempInternalNote = txt_notes.Text
        txt_notes.Text = TempSupplierNote
        txt_notes.Focus()
    End Sub

End Class
