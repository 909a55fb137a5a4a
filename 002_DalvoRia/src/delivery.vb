Option Explicit On

Public Class delivery

    ''' <summary>
    ''' These values must match the Case strings in txt_code_KeyPress, update_quantity and
    ''' delivery_Load exactly. Any other value makes Enter leave selected_stock unchanged.
    ''' </summary>
    Dim search_type As String = "barcode"
    ''' <summary>
    ''' This stays Nothing until the first Enter in txt_code. A later search replaces it, and
    ''' nothing else clears it.
    ''' </summary>
    Dim selected_stock() As DataRow
    ''' <summary>
    ''' This is true only when a barcode search matched exactly one item_box_code. The delivery
    ''' quantity is then prefilled with item_box_quantity.
    ''' </summary>
    Dim is_bulk As Boolean = False
    ''' <summary>
    ''' This is set on each successful lookup and reset in Load. FormClosed only passes the item
    ''' back to admin_screen when it is true.
    ''' </summary>
    Dim ItemScanned As Boolean = False
    Dim OldBarcode As String = ""
    ''' <summary>
    ''' This holds the level at scan time as text. The custom query tests convert it with CDbl.
    ''' </summary>
    Dim OldQuantity As String = 0
    Dim TrackQuantity As Boolean = False

#Region "Button Layout"
    ''' <summary>
    ''' selected_stock and the stock code, barcode and supplier code boxes are kept here. Update
    ''' Stock Level needs a new search first.
    ''' </summary>
    Private Sub btn_barcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_barcode.Click

        btn_barcode.BackColor = Color.LightGreen
        btn_stock_code.BackColor = Color.Transparent
        btn_supplier_code.BackColor = Color.Transparent

        'SET BTN DISPLAY TEXT AND FOCUS INPUT BOX
        txt_instructions.Text = "Barcode Entry - Please scan the item or bulk package..."
        txt_code.BackColor = Color.LemonChiffon

        'CLEAR DATABOXES
        txt_description.Clear()
        txt_current_quantity.Clear()
        txt_delivery_quantity.Clear()
        txt_delivery_quantity.BackColor = Color.White

        'SET SEARCH TYPE TO BARCODE
        txt_code.Clear()
        txt_code.Focus()
        search_type = "barcode"

    End Sub
    Private Sub btn_stock_code_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_stock_code.Click

        btn_barcode.BackColor = Color.Transparent
        btn_stock_code.BackColor = Color.LightGreen
        btn_supplier_code.BackColor = Color.Transparent

        'SET BTN DISPLAY TEXT AND FOCUS INPUT BOX
        txt_instructions.Text = "Stock Code Entry - Please enter the item's stock code..."
        txt_code.BackColor = Color.LemonChiffon

        'CLEAR DATABOXES
        txt_description.Clear()
        txt_current_quantity.Clear()
        txt_delivery_quantity.Clear()
        txt_delivery_quantity.BackColor = Color.White

        'SET SEARCH TYPE TO STOCK CODE
        txt_code.Clear()
        txt_code.Focus()
        search_type = "stock code"

    End Sub
    Private Sub btn_supplier_code_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_supplier_code.Click

        btn_barcode.BackColor = Color.Transparent
        btn_stock_code.BackColor = Color.Transparent
        btn_supplier_code.BackColor = Color.LightGreen

        'SET BTN DISPLAY TEXT AND FOCUS INPUT BOX
        txt_instructions.Text = "Supplier Code Entry - Please enter the item's supplier code..."
        txt_code.BackColor = Color.LemonChiffon

        'CLEAR DATABOXES
        txt_description.Clear()
        txt_current_quantity.Clear()
        txt_delivery_quantity.Clear()
        txt_delivery_quantity.BackColor = Color.White

        'SET SEARCH TYPE TO SUPPLIER CODE
        txt_code.Clear()
        txt_code.Focus()
        search_type = "supplier code"

    End Sub
#End Region

#Region "Type Protection and Field Completion"

    Private Sub txt_code_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_code.KeyPress
        If e.KeyChar = Chr(13) Then

            'DISABLE CHR 13 PASS THROUGH
            e.Handled = True

            'START CHECK PROCEDURE - CODE ENTERING
            If String.IsNullOrEmpty(txt_code.Text) Then
                MsgBox("No search code specified!", MsgBoxStyle.Information)
            Else

                'VAR FOR BULK TOGGLE POSITIVE
                is_bulk = False

                ' Each lookup doubles single quotes so the code is a valid DataTable.Select
                ' literal: O'Neil is matched as 'O''Neil'. Any count other than exactly one match
                ' is treated as not found.
                Select Case search_type
                    ' The box code is tried only when no row has this item_barcode. is_bulk is set
                    ' only for exactly one box match. Two rows sharing a barcode end in the
                    ' not-found message with no fallback.
                    Case "barcode"

                        'FIND STOCK ITEM
                        selected_stock = admin_screen.ds.Tables("stock").Select("item_barcode='" & txt_code.Text.Replace("'", "''") & "'")

                        'IF THE ITEM CANNOT BE IDENTIFIED, CONTINUE LOOKING FOR POSSIBLE ALTERNATIVE BARCODES
                        If selected_stock.Length = 0 Then

                            'IF A BULK BARCODE HAS BEEN ENTERED, CHECK THIS TOO
                            selected_stock = admin_screen.ds.Tables("stock").Select("item_box_code='" & txt_code.Text.Replace("'", "''") & "'")

                            'CHECK ONLY ONE BULK BARCODE IS RETURNED
                            If selected_stock.Length = 1 Then

                                're-toggle bulk item entry
                                is_bulk = True

                            End If
                        End If

                    Case "stock code"

                        'FIND STOCK ITEM
                        selected_stock = admin_screen.ds.Tables("stock").Select("item_id='" & txt_code.Text.Replace("'", "''") & "'")

                    Case "supplier code"

                        'FIND STOCK ITEM
                        selected_stock = admin_screen.ds.Tables("stock").Select("item_supplier_code='" & txt_code.Text.Replace("'", "''") & "'")

                End Select

                'PROCESS STOCK ITEM SET
                If selected_stock.Length = 1 Then

                    'UPDATE ROW WITH CURRENT STOCK LEVEL FROM TERMINAL DB
                    Dim DBFunctions As New GeneralFunctions.DBFunctions
                    selected_stock(0)("item_stock_level") = DBFunctions.GetSingleRow("stock", "item_id", selected_stock(0)("item_id"))("item_stock_level")
                    ' AcceptChanges makes the refreshed level the row's original value.
                    ' da_stock.Update then writes only the edits made later in update_quantity,
                    ' and the command builder's concurrency check compares against the level now
                    ' stored.
                    selected_stock(0).AcceptChanges()

                    'SET DESCRIPTION TEXTBOX
                    txt_description.Text = selected_stock(0)("item_description")

                    'SET STOCK CODE TEXTBOX
                    txt_stock_code.Text = selected_stock(0)("item_id")

                    'SET BARCODE
                    If Not selected_stock(0)("item_barcode") = "-1" Then
                        ' "-1" in the column marks no barcode. It is shown as an empty box and
                        ' written back as "-1" on save.
                        txt_barcode.Text = selected_stock(0)("item_barcode")
                    Else
                        txt_barcode.Clear()
                    End If

                    'SET SUPPLIER CODE
                    If Not selected_stock(0)("item_supplier_code") = "-1" Then
                        txt_supplier_code.Text = selected_stock(0)("item_supplier_code")
                    Else
                        txt_supplier_code.Clear()
                    End If

                    'SET TRACK LEVEL
                    If selected_stock(0)("track_level") = False Then 'IF TRACK LEVEL EQUALS FALSE, DISPLAY "NOT APPLICABLE" FOR CURRENT QUANTITY.
                        ' For an untracked item the level is shown as n/a, and update_quantity
                        ' refuses the delivery.
                        txt_current_quantity.Text = "n/a"
                    Else 'IF TRACK LEVEL EQUALS TRUE, SHOW CURRENT QUANTITY

                        'SET CURRENT QUANTITY
                        txt_current_quantity.Text = selected_stock(0)("item_stock_level")

                    End If

                    'RE-COLOUR SEARCH CODE FIELD
                    txt_code.BackColor = Color.White

                    'SET DELIVERY QUANTITY FIELD BORDER COLOUR
                    txt_delivery_quantity.BackColor = Color.LemonChiffon

                    'FOCUS THE DELIVERY QUANTITY FIELD
                    txt_delivery_quantity.Focus()

                    'AUTO-POPULATE BULK VALUE
                    If is_bulk = True Then
                        ' The prefilled box quantity stays editable before Enter.
                        txt_delivery_quantity.Text = selected_stock(0)("item_box_quantity")
                    End If

                    'UPDATE INSTRUCTIONS
                    txt_instructions.Text = "Please enter the delivery quantity for this item..."

                    'ADD DATA FOR POSSIBLE EEO CUSTOM QUERY
                    ItemScanned = True
                    ' This takes the raw column, so it is "-1" for an item without a barcode.
                    ' Typing one in then counts as BARCODE_CHANGED.
                    OldBarcode = selected_stock(0)("item_barcode")
                    ' This is the level refreshed above, held as text for CDbl in the
                    ' QUANTITY_RISE_ABOVE_ZERO test.
                    OldQuantity = selected_stock(0)("item_stock_level")
                    TrackQuantity = selected_stock(0)("track_level")

                Else

                    'ALERT USER, NO ITEM FOUND
                    MsgBox("No stock item found for this search code!", MsgBoxStyle.Information)

                    'CLEAR SELECTED ITEM
                    txt_description.Clear()
                    txt_current_quantity.Clear()
                    txt_delivery_quantity.Clear()
                    txt_delivery_quantity.BackColor = Color.White

                    'FOCUS THE SEARCH CODE FIELD
                    txt_code.BackColor = Color.LemonChiffon
                    txt_code.Clear()
                    txt_code.Focus()

                End If

            End If

        End If

    End Sub
    Private Sub txt_delivery_quantity_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_delivery_quantity.KeyPress

        If e.KeyChar = Chr(13) Then

            'DISABLE CHR13 PASS THROUGH
            e.Handled = True

            'PROCESS QUANTITY UPDATE (selected_stock is Nothing until the first search)
            If IsNothing(selected_stock) = False Then update_quantity()

        End If

    End Sub
#End Region

    ''' <summary>
    ''' The steps run in a fixed order: barcode uniqueness check, numeric check, WEB_MASTER sync,
    ''' level increment and save, EE_MASTER sync, custom queries, then field reset, labels and auto
    ''' close. The uniqueness loop compares the possibly edited txt_barcode with every row of
    ''' another item_id.
    ''' </summary>
    Private Sub update_quantity()

        '-------------START QUANTITY UPDATE-------------
        If IsNothing(selected_stock) = False AndAlso selected_stock.Length = 1 AndAlso String.IsNullOrEmpty(txt_current_quantity.Text) = False Then

            'CHECK THAT THE BARCODE CAN BE UNIQUELY ASSIGNED
            For Each row As DataRow In admin_screen.ds.Tables("stock").Rows

                'LOOK FOR MATCHING BARCODES AGAINST A ROW OF A DIFFERENT STOCK CODE
                If row("item_barcode") = txt_barcode.Text And Not row("item_id") = txt_stock_code.Text Then

                    'ALERT USER AND CANCEL OPERATION
                    MsgBox("Item ID " & row("item_id") & " already has this barcode! Stock items must have unique barcodes.", MsgBoxStyle.Exclamation)
                    Me.Cursor = Cursors.Default

                    'ABORT
                    Exit Sub

                End If

            Next

            'CHECK QUANTITY FIELD IS NUMERIC
            If IsNumeric(txt_delivery_quantity.Text) Then

                'ONLINE EDITION [WEB SYNC SENDER CODE] - LOCK DATA ROW
                If terminal_screen.web_sync_enable = True Then
                    ' Both the web_sync_enable and LevelUpdateEnabled flags must be true for
                    ' either sync pass to run.
                    If terminal_screen.EEOnlineModule.LevelUpdateEnabled = True Then

                        'ADD SYNC FLAG
                        eeo_status.Visible = True
                        ' DoEvents lets eeo_status paint before the blocking sync call starts.
                        Application.DoEvents()

                        'PERFORM LOCAL SYNC OR NETWORK SYNC
                        If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 0 Or terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 2 Then

                            ' This loop ends only on success or when the user answers No. Each Yes
                            ' retries with no limit, and every sync loop below follows the same
                            ' rule.
                            While True

                                'RUN LOCAL SYNC
                                If terminal_screen.EEOnlineModule.SyncLocal("WEB_MASTER", selected_stock(0)("item_id")) = False Then

                                    'SYNC ERROR, PROMPT RETRY SYNC
                                    If MsgBox(terminal_screen.EEOnlineModule.ErrorText & vbNewLine & vbNewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = vbNo Then
                                        terminal_screen.lab_eeonline_status.Text = "Last run failed!"
                                        terminal_screen.panel_eeo.BackColor = Color.DarkRed
                                        Exit While
                                    Else
                                        'CANCEL THIS RETRY - RETRY LOOP CONTINUES

                                    End If
                                Else
                                    'NO SYNC ERROR

                                    '----------Update the Data Set----------
                                    Dim DBFunctions As New GeneralFunctions.DBFunctions
                                    ' The level is reloaded after the WEB_MASTER pass, so the
                                    ' delivery below is added to the level stored once that pass
                                    ' has finished, not the one read at scan time.
                                    selected_stock(0)("item_stock_level") = DBFunctions.GetSingleRow("stock", "item_id", selected_stock(0)("item_id"))("item_stock_level")
                                    ' This keeps the reload out of the pending update, as at scan
                                    ' time.
                                    selected_stock(0).AcceptChanges()

                                    ' The local path stamps the terminal's own clock; the network
                                    ' path below shows EEOnlineModule.SyncTime instead.
                                    terminal_screen.lab_last_sync.Text = Format(Now(), "HH:mm:ss")
                                    terminal_screen.lab_eeonline_status.Text = "Ready..."
                                    terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
                                    Exit While
                                End If

                            End While
                        End If

                        'IF CONFIGURED FOR NETWORK SYNC
                        If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then

                            While True

                                'SEND SERVER SYNC
                                If terminal_screen.EEOnlineModule.SendNetSync("WEB_MASTER|" & selected_stock(0)("item_id")) = False Then

                                    'SYNC ERROR, PROMPT RETRY SYNC
                                    If MsgBox(terminal_screen.EEOnlineModule.ErrorText & vbNewLine & vbNewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = vbNo Then
                                        terminal_screen.lab_eeonline_status.Text = "Last run failed!"
                                        terminal_screen.panel_eeo.BackColor = Color.DarkRed
                                        Exit While
                                    Else
                                        'CANCEL THIS RETRY - RETRY LOOP CONTINUES

                                    End If
                                Else
                                    'NO SYNC ERROR

                                    '----------Update the Data Set----------
                                    Dim DBFunctions As New GeneralFunctions.DBFunctions
                                    selected_stock(0)("item_stock_level") = DBFunctions.GetSingleRow("stock", "item_id", selected_stock(0)("item_id"))("item_stock_level")
                                    selected_stock(0).AcceptChanges()

                                    terminal_screen.lab_last_sync.Text = terminal_screen.EEOnlineModule.SyncTime
                                    terminal_screen.lab_eeonline_status.Text = "Ready..."
                                    terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
                                    Exit While

                                End If

                            End While
                        End If

                        'REMOVE SYNC FLAG
                        eeo_status.Visible = False
                        Application.DoEvents()

                    End If
                End If

                'FG2000 STOCK LEVEL UPDATE
                Try

                    'CREATE COMMAND BUILDER
                    Dim stock_command As New OleDb.OleDbCommandBuilder(admin_screen.da_stock)

                    'ADD DELIVERY TO STOCK LEVEL, BUT ONLY IF TRACK LEVEL IS ALREADY TRUE
                    If selected_stock(0)("track_level") Then
                        ' The column value is an Object and the text a String, so += adds them as
                        ' numbers: a level of 5 and a delivery of "12" gives 17. IsNumeric lets
                        ' "2.5" and "-3" through, so a negative entry lowers the level.
                        selected_stock(0)("item_stock_level") += txt_delivery_quantity.Text

                        'ELSE DISPLAY MESSAGE AND ABORT
                    Else

                        'DISPLAY MESSAGE AND ABORT 
                        MsgBox("This stock item does not have a valid current stock level.  Please set a current stock level using the stock manager first.", MsgBoxStyle.Information)
                        ' Returning here skips the save, the EE_MASTER pass, the label buffer and
                        ' the field reset. The WEB_MASTER pass above has already run by this
                        ' point.
                        Exit Sub

                    End If

                    'COPY DESCRIPTION AND BARCODE INCASE EDIT DATA HAS BEEN USED
                    selected_stock(0)("item_description") = txt_description.Text

                    'SET BARCODE
                    If String.IsNullOrEmpty(txt_barcode.Text) = False Then
                        ' An empty box is stored as "-1", the same marker the lookup shows as
                        ' empty, so the two stay a round trip.
                        selected_stock(0)("item_barcode") = txt_barcode.Text
                    Else
                        selected_stock(0)("item_barcode") = "-1"
                    End If

                    'SET SUPPLIER CODE
                    If String.IsNullOrEmpty(txt_supplier_code.Text) = False Then
                        selected_stock(0)("item_supplier_code") = txt_supplier_code.Text
                    Else
                        selected_stock(0)("item_supplier_code") = "-1"
                    End If

                    'UPDATE ROW
                    admin_screen.da_stock.Update(admin_screen.ds, "stock")

                Catch ex As Exception
                    ' After a failed save the row keeps its incremented level and edited fields as
                    ' unsaved changes. Neither the EE_MASTER pass nor the field reset runs.
                    MsgBox("Error during save process!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                    Exit Sub
                End Try

                'ONLINE EDTIION [WEB SYNC SENDER CODE] - UPDATE AND UNLOCK DATA ROW
                If terminal_screen.web_sync_enable = True Then
                    ' This pass runs only after a successful save, so it sees the new level and
                    ' the edited fields. EEOCustomQueries runs whenever web_sync_enable is true,
                    ' even with LevelUpdateEnabled off.
                    If terminal_screen.EEOnlineModule.LevelUpdateEnabled = True Then

                        'ADD SYNC FLAG
                        eeo_status.Visible = True
                        Application.DoEvents()

                        'PERFORM LOCAL SYNC OR SERVER SYNC
                        If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 0 Or terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 2 Then

                            ' The EE_MASTER pass repeats the WEB_MASTER choice of path: mode 0 or
                            ' 2 runs SyncLocal, and mode 1 sends a network sync.
                            While True

                                'RUN LOCAL SYNC
                                If terminal_screen.EEOnlineModule.SyncLocal("EE_MASTER", selected_stock(0)("item_id")) = False Then

                                    'SYNC ERROR, PROMPT RETRY SYNC
                                    If MsgBox(terminal_screen.EEOnlineModule.ErrorText & vbNewLine & vbNewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = vbNo Then
                                        terminal_screen.lab_eeonline_status.Text = "Last run failed!"
                                        terminal_screen.panel_eeo.BackColor = Color.DarkRed
                                        Exit While
                                    Else
                                        'CANCEL THIS RETRY - RETRY LOOP CONTINUES

                                    End If
                                Else
                                    'NO SYNC ERROR

                                    terminal_screen.lab_last_sync.Text = Format(Now(), "HH:mm:ss")
                                    terminal_screen.lab_eeonline_status.Text = "Ready..."
                                    terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
                                    Exit While
                                End If

                            End While
                        End If

                        'IF CONFIGURED FOR NETWORK SYNC
                        If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then

                            While True

                                'SEND SERVER SYNC
                                If terminal_screen.EEOnlineModule.SendNetSync("EE_MASTER|" & selected_stock(0)("item_id")) = False Then

                                    'SYNC ERROR - PROMPT RETRY SYNC
                                    If MsgBox(terminal_screen.EEOnlineModule.ErrorText & vbNewLine & vbNewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = vbNo Then
                                        terminal_screen.lab_eeonline_status.Text = "Last run failed!"
                                        terminal_screen.panel_eeo.BackColor = Color.DarkRed
                                        Exit While
                                    Else
                                        'CANCEL THIS RETRY - RETRY LOOP CONTINUES

                                    End If
                                Else
                                    'NO SYNC ERROR

                                    terminal_screen.lab_last_sync.Text = terminal_screen.EEOnlineModule.SyncTime
                                    terminal_screen.lab_eeonline_status.Text = "Ready..."
                                    terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
                                    Exit While

                                End If

                            End While
                        End If

                        'REMOVE SYNC FLAG
                        eeo_status.Visible = False
                        Application.DoEvents()

                    End If

                    'PROCESS ANY ONLINE EDITION CUSTOM QUERIES
                    EEOCustomQueries()

                End If

                '-------------FIN QUANTITY UPDATE-------------


                'REMOVE COMPLETED DELIVERY ENTRY FROM ENTRY FIELDS
                txt_delivery_quantity.BackColor = Color.White
                ' The clears must stay after EEOCustomQueries, which reads txt_barcode
                ' and txt_delivery_quantity. txt_delivery_quantity is cleared only after the label
                ' buffer below has read it.
                txt_code.Clear()
                txt_code.BackColor = Color.LemonChiffon
                txt_description.Clear()
                txt_current_quantity.Clear()
                txt_barcode.Clear()
                txt_supplier_code.Clear()
                txt_stock_code.Clear()
                txt_code.Focus()

                'RE-LOCK FIELDS
                txt_description.ReadOnly = True
                ' Relocking and resetting the button text keeps btn_edit_data's toggle in step
                ' with the fields.
                txt_barcode.ReadOnly = True
                txt_supplier_code.ReadOnly = True

                'RESET EDIT DATA BTN
                btn_edit_data.Text = "Edit Data"

                'GET INSTRUCTION TEXT FROM BUTTON
                Select Case search_type
                    Case "barcode"
                        txt_instructions.Text = "Barcode Entry - Please scan the item or bulk package..."
                    Case "stock code"
                        txt_instructions.Text = "Stock Code Entry - Please enter the item's stock code..."
                    Case "supplier code"
                        txt_instructions.Text = "Supplier Code Entry - Please enter the item's supplier code..."
                End Select

                'UPDATE LABEL BUFFER
                If check_labels.Checked = True Then

                    'UPDATE LABEL BUFFER
                    If terminal_screen.label_buffer.ContainsKey(selected_stock(0)("item_id")) = True Then

                        'ADD TO EXISTING KEY
                        terminal_screen.label_buffer(selected_stock(0)("item_id")) += CInt(txt_delivery_quantity.Text)
                    Else

                        'GENERATE NEW KEY
                        terminal_screen.label_buffer.Add(selected_stock(0)("item_id"), txt_delivery_quantity.Text)
                    End If
                End If

                'CLEAR DELIVERY QUANTITY FIELD
                txt_delivery_quantity.Clear()

                'SUCCESS MSG
                MsgBox("Stock level updated successfully!", MsgBoxStyle.Information)

                'CLOSE FORM IF REQUIRED
                If check_auto_close.Checked = True Then Me.Close()

            Else
                'ALERT USER NOT NUMERIC
                MsgBox("Delivery quantity is not numeric!", MsgBoxStyle.Information)
            End If
        Else
            'ALERT USER AND ABORT
            MsgBox("No stock item selected!", MsgBoxStyle.Information)
        End If
        '-------------FIN QUANTITY UPDATE-------------


    End Sub
    Private Sub btn_add_stock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add_stock.Click

        ' This guard is needed because selected_stock is Nothing until the first search.
        If IsNothing(selected_stock) = False Then
            update_quantity()
        End If

    End Sub
    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' search_type is not reset here, so the instructions follow the mode last chosen on this
    ''' instance.
    ''' </summary>
    Private Sub delivery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        txt_code.BackColor = Color.LemonChiffon
        txt_delivery_quantity.BackColor = Color.White
        txt_description.Clear()
        txt_code.Clear()
        txt_current_quantity.Clear()
        txt_delivery_quantity.Clear()
        txt_barcode.Clear()
        txt_stock_code.Clear()
        txt_supplier_code.Clear()

        'GET INSTRUCTION TEXT FROM BUTTON
        Select Case search_type
            Case "barcode"
                txt_instructions.Text = "Barcode Entry - Please scan the item or bulk package..."
            Case "stock code"
                txt_instructions.Text = "Stock Code Entry - Please enter the item's stock code..."
            Case "supplier code"
                txt_instructions.Text = "Supplier Code Entry - Please enter the item's supplier code..."
        End Select

        ItemScanned = False

    End Sub
    ''' <summary>
    ''' This refocuses txt_code each time the form becomes active again.
    ''' </summary>
    Private Sub delivery_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        txt_code.Focus()

    End Sub
    ''' <summary>
    ''' selected_stock still holds the last item found after an update, so admin_screen is shown
    ''' that item_id when the form closes.
    ''' </summary>
    Private Sub delivery_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        'IF AN ITEM WAS SCANNED, POPULATE THE MAIN SCREEN WITH THE DATA
        If ItemScanned = True Then
            If selected_stock.Length = 1 Then
                admin_screen.txt_code.Text = selected_stock(0)("item_id")
                admin_screen.scanned()
            End If
        End If

    End Sub


    ''' <summary>
    ''' This reads up to two query and condition pairs from ExtendedConfig. A query runs only when
    ''' its condition node exists and equals BARCODE_CHANGED, QUANTITY_RISE_ABOVE_ZERO or NONE; any
    ''' other text skips it. Query 2 is tried even if query 1 was abandoned.
    ''' </summary>
    Private Sub EEOCustomQueries()

        'SET BARCODE CHANGE FLAG (TRUE=BARCODE SET OR CHANGED)
        Dim EEO_CUSTOM_1_OK As Boolean = False
        Dim EEO_CUSTOM_2_OK As Boolean = False

        'LOAD CUSTOM QUERY DATA FROM XML
        Dim EEO_CUSTOM_1_QUERY As String = ""
        Dim EEO_CUSTOM_2_QUERY As String = ""

        'IF EEO HAS CUSTOM QUERIES SET, TEST CONDITIONS AND RUN QUERY FROM HERE IF CONDITIONS MET
        If IsNothing(terminal_screen.ExtendedConfig) = False Then

            'READ QUERY SET 1
            If IsNothing(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig")("EEO_CUSTOM_1_QUERY")) = False Then

                'READ QUERY STRING
                EEO_CUSTOM_1_QUERY = terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig")("EEO_CUSTOM_1_QUERY").InnerText

                'REPLACE CUSTOM KEYS WITH ACTIVE DATA
                EEO_CUSTOM_1_QUERY = EEO_CUSTOM_1_QUERY.Replace("[product_id]", selected_stock(0)("item_id").ToString.Replace("'", "''"))

                'READ CONDITION
                If IsNothing(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig")("EEO_CUSTOM_1_CONDITION")) = False Then

                    'RUN CONDITION
                    Dim EEO_CUSTOM_CONDITION_1 As String = terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig")("EEO_CUSTOM_1_CONDITION").InnerText
                    ' The condition text is compared exactly and is case sensitive.
                    Select Case EEO_CUSTOM_CONDITION_1

                        ' This is true only when txt_barcode is not empty and differs from
                        ' OldBarcode. Clearing a barcode never triggers it.
                        Case "BARCODE_CHANGED"
                            'RUN QUERY IF THE BARCODE HAS BEEN ADDED OR REPLACED
                            If Not (OldBarcode = txt_barcode.Text Or String.IsNullOrEmpty(txt_barcode.Text)) Then

                                EEO_CUSTOM_1_OK = True

                            End If

                        Case "QUANTITY_RISE_ABOVE_ZERO"
                            'RUN QUERY IF THE ITEM IS TRACKED, THE OLD QUANTITY IS EQUAL TO OR LESS THEN 0 AND THE NEW QUANTIY MAKES THE CURRENT LEVEL > 0
                            If TrackQuantity = True Then

                                ' Example: a scan-time level of "-2" with a delivery of 5 gives -2
                                ' <= 0 and 3 > 0, so the query runs. An old level of 4 never
                                ' qualifies.
                                If CDbl(OldQuantity) <= 0 And CDbl(OldQuantity) + CDec(txt_delivery_quantity.Text) > 0 Then

                                    EEO_CUSTOM_1_OK = True

                                End If
                            End If

                        Case "NONE"

                            'RUN QUERY WITHOUT CONDITIONS
                            EEO_CUSTOM_1_OK = True

                    End Select
                End If
            End If

            'READ QUERY SET 2
            If IsNothing(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig")("EEO_CUSTOM_2_QUERY")) = False Then

                'READ QUERY STRING
                EEO_CUSTOM_2_QUERY = terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig")("EEO_CUSTOM_2_QUERY").InnerText

                'REPLACE CUSTOM KEYS WITH ACTIVE DATA
                EEO_CUSTOM_2_QUERY = EEO_CUSTOM_2_QUERY.Replace("[product_id]", selected_stock(0)("item_id").ToString.Replace("'", "''"))

                'READ CONDITION
                If IsNothing(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig")("EEO_CUSTOM_2_CONDITION")) = False Then

                    'RUN CONDITION
                    Dim EEO_CUSTOM_CONDITION_2 As String = terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig")("EEO_CUSTOM_2_CONDITION").InnerText
                    Select Case EEO_CUSTOM_CONDITION_2

                        Case "BARCODE_CHANGED"
                            'RUN QUERY IF THE BARCODE HAS BEEN ADDED OR REPLACED
                            If Not (OldBarcode = txt_barcode.Text Or String.IsNullOrEmpty(txt_barcode.Text)) Then

                                EEO_CUSTOM_2_OK = True

                            End If

                        Case "QUANTITY_RISE_ABOVE_ZERO"
                            'RUN QUERY IF THE ITEM IS TRACKED, THE OLD QUANTITY IS EQUAL TO OR LESS THEN 0 AND THE NEW QUANTIY MAKES THE CURRENT LEVEL > 0
                            If TrackQuantity = True Then

                                If CDbl(OldQuantity) <= 0 And CDbl(OldQuantity) + CDec(txt_delivery_quantity.Text) > 0 Then

                                    EEO_CUSTOM_2_OK = True

                                End If
                            End If

                        Case "NONE"

                            'RUN QUERY WITHOUT CONDITIONS
                            EEO_CUSTOM_2_OK = True

                    End Select
                End If
            End If

            'SYNC EEO CUSTOM 1 QUERY
            If EEO_CUSTOM_1_OK = True Then

                'EEO ACTIVE
                eeo_status.Visible = True
                ' eeo_status is shown again for each query because the earlier passes hid it.
                Application.DoEvents()

                'PERFORM LOCAL SYNC OR SERVER SYNC
                If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 0 Or terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 2 Then

                    ' A local terminal mode runs the query text directly; mode 1 sends it to the
                    ' server prefixed with "EE_CUSTOM_QUERY|".
                    While True

                        'RUN LOCAL SYNC
                        If terminal_screen.EEOnlineModule.RunCustomQuery(EEO_CUSTOM_1_QUERY) = False Then

                            'SYNC ERROR - PROMPT RETRY SYNC
                            If MsgBox(terminal_screen.EEOnlineModule.ErrorText & vbNewLine & vbNewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = vbNo Then
                                terminal_screen.lab_eeonline_status.Text = "Last run failed!"
                                terminal_screen.panel_eeo.BackColor = Color.DarkRed
                                Exit While
                            Else

                                'CANCEL THIS RETRY - RETRY LOOP CONTINUES
                            End If
                        Else

                            'NO SYNC ERROR
                            terminal_screen.lab_last_sync.Text = Format(Now(), "HH:mm:ss")
                            terminal_screen.lab_eeonline_status.Text = "Ready..."
                            terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
                            Exit While

                        End If
                    End While

                End If

                'IF CONFIGURED FOR NETWORK SYNC
                If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then

                    While True

                        'SEND SERVER SYNC
                        If terminal_screen.EEOnlineModule.SendNetSync("EE_CUSTOM_QUERY|" & EEO_CUSTOM_1_QUERY) = False Then

                            'SYNC ERROR - PROMPT RETRY SYNC
                            If MsgBox(terminal_screen.EEOnlineModule.ErrorText & vbNewLine & vbNewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = vbNo Then
                                terminal_screen.lab_eeonline_status.Text = "Last run failed!"
                                terminal_screen.panel_eeo.BackColor = Color.DarkRed
                                Exit While
                            Else

                                'CANCEL THIS RETRY - RETRY LOOP CONTINUES
                            End If
                        Else

                            'NO SYNC ERROR
                            terminal_screen.lab_last_sync.Text = terminal_screen.EEOnlineModule.SyncTime
                            terminal_screen.lab_eeonline_status.Text = "Ready..."
                            terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
                            Exit While

                        End If

                    End While

                End If
            End If

            'SYNC EEO CUSTOM 2 QUERY
            If EEO_CUSTOM_2_OK = True Then

                'EEO ACTIVE
                eeo_status.Visible = True
                Application.DoEvents()

                'PERFORM LOCAL SYNC OR SERVER SYNC
                If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 0 Or terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 2 Then

                    While True

                        'RUN LOCAL SYNC
                        If terminal_screen.EEOnlineModule.RunCustomQuery(EEO_CUSTOM_2_QUERY) = False Then

                            'SYNC ERROR - PROMPT RETRY SYNC
                            If MsgBox(terminal_screen.EEOnlineModule.ErrorText & vbNewLine & vbNewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = vbNo Then
                                terminal_screen.lab_eeonline_status.Text = "Last run failed!"
                                terminal_screen.panel_eeo.BackColor = Color.DarkRed
                                Exit While
                            Else

                                'CANCEL THIS RETRY - RETRY LOOP CONTINUES
                            End If
                        Else

                            'NO SYNC ERROR
                            terminal_screen.lab_last_sync.Text = Format(Now(), "HH:mm:ss")
                            terminal_screen.lab_eeonline_status.Text = "Ready..."
                            terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
                            Exit While

                        End If
                    End While

                End If

                'IF CONFIGURED FOR NETWORK SYNC
                If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then

                    While True

                        'SEND SERVER SYNC
                        If terminal_screen.EEOnlineModule.SendNetSync("EE_CUSTOM_QUERY|" & EEO_CUSTOM_2_QUERY) = False Then

                            'SYNC ERROR - PROMPT RETRY SYNC
                            If MsgBox(terminal_screen.EEOnlineModule.ErrorText & vbNewLine & vbNewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = vbNo Then
                                terminal_screen.lab_eeonline_status.Text = "Last run failed!"
                                terminal_screen.panel_eeo.BackColor = Color.DarkRed
                                Exit While
                            Else

                                'CANCEL THIS RETRY - RETRY LOOP CONTINUES
                            End If
                        Else

                            'NO SYNC ERROR
                            terminal_screen.lab_last_sync.Text = terminal_screen.EEOnlineModule.SyncTime
                            terminal_screen.lab_eeonline_status.Text = "Ready..."
                            terminal_screen.panel_eeo.BackColor = Color.RoyalBlue
                            Exit While

                        End If

                    End While

                End If
            End If
        End If
        ' eeo_status is hidden here even when neither query ran.
        eeo_status.Visible = False
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' All three fields are always switched together, so txt_supplier_code's state stands for all
    ''' of them. Edits reach the row only through update_quantity, so nothing is saved without a
    ''' numeric delivery.
    ''' </summary>
    Private Sub btn_edit_data_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit_data.Click

        'IF ANY OF THESE FIELDS ARE EDITABLE, ASSUME THEY ARE ALL EDITABLE
        If txt_supplier_code.ReadOnly = True Then

            'UNLOCK DATA
            txt_barcode.ReadOnly = False
            txt_supplier_code.ReadOnly = False
            txt_description.ReadOnly = False
            btn_edit_data.Text = "Lock Data"

        Else

            'LOCK DATA
            txt_barcode.ReadOnly = True
            txt_supplier_code.ReadOnly = True
            txt_description.ReadOnly = True
            btn_edit_data.Text = "Edit Data"

        End If

    End Sub
End Class
