Partial Public Class terminal_screen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles one entry from txt_input: it looks up the stock row, fills the display boxes, runs
    ''' the age, refund and measure checks, then either merges the quantity into a matching checkout
    ''' line or adds a new line, and finally refreshes the list. mode "id" matches item_id and mode
    ''' "barcode" matches item_barcode and then item_box_code; any other mode leaves selected_stock
    ''' as it was. Several early exits leave the sale mode unchanged.
    ''' </summary>
    Public Sub scanned(ByVal mode As String)
        ' Account payment mode rejects the entry before any timer or field is touched.
        If lab_mode.Text = "Acc Payment" Then
            MsgBox("Sale mode is set to 'Account Payment'. Items can not be added in this mode!", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' All three timers are stopped and timeout_refresh is called before the lookup; nothing in
        ' this method turns the timers back on.
        timer_scan.Enabled = False
        Timer1.Enabled = False
        timeout_refresh()
        timer_display.Enabled = False
        Dim bulkFound As Boolean = False
        If Not String.IsNullOrEmpty(txt_input.Text) Then
            Select Case mode
                Case "id"
                    ' Single quotes are doubled so that an input containing an apostrophe still
                    ' forms a valid DataTable.Select filter string.
                    selected_stock = ds.Tables("stock").Select("item_id ='" + txt_input.Text.Replace("'", "''") + "'")
                    WriteSysLog("<TS> Scanned BCODE: " + txt_input.Text)
                Case "barcode"
                    selected_stock = ds.Tables("stock").Select("item_barcode ='" + txt_input.Text.Replace("'", "''") + "'")
                    WriteSysLog("<TS> Scanned ID: " + txt_input.Text)
                    ' A box code is tried only after the barcode lookup finds nothing.
                    If selected_stock.Length = 0 Then
                        'still not found... maybe it's a box code
                        selected_stock = ds.Tables("stock").Select("item_box_code ='" + txt_input.Text.Replace("'", "''") + "'")
                        ' bulkFound is set whenever the barcode misses, but it only has an effect
                        ' if the box code lookup then returns exactly one row; a bulk match
                        ' multiplies the quantity by item_box_quantity.
                        bulkFound = True
                    End If
            End Select

            'REM Applies to ID and BARCODE - check if age restricted item
            If selected_stock.Length = 1 Then
                ' Only a single match counts as found; zero rows or several matching rows both
                ' fall to the "Stock Item Not Found" branch.
                txt_code.Text = selected_stock(0)("item_id")
                txt_description.Text = selected_stock(0)("item_description")
                ' A negative retail price shows an empty price box; a value of -1 also triggers
                ' the set-price keypad further down.
                If selected_stock(0)("item_retail") >= 0 Then
                    txt_price.Text = String.Format("{0:f}", selected_stock(0)("item_retail"))
                Else
                    txt_price.Clear()
                End If

                ' next_quantity of -1 means no quantity was keyed in beforehand. For example,
                ' next_quantity 3 on a box code with item_box_quantity 12 in Return mode gives
                ' -36.
                If next_quantity <> -1 Then
                    If lab_mode.Text = "Return" Then
                        If bulkFound = True Then
                            txt_quantity.Text = -next_quantity * selected_stock(0)("item_box_quantity")
                        Else
                            txt_quantity.Text = -next_quantity
                        End If
                    Else
                        If bulkFound = True Then
                            txt_quantity.Text = next_quantity * selected_stock(0)("item_box_quantity")
                        Else
                            txt_quantity.Text = next_quantity
                        End If
                    End If
                    ' The preset quantity is used for one scan only, then reset to the -1
                    ' sentinel.
                    next_quantity = -1
                Else
                    ' Without a preset, the default is one unit or one box, negated in Return
                    ' mode.
                    If lab_mode.Text = "Return" Then
                        If bulkFound = True Then
                            txt_quantity.Text = -selected_stock(0)("item_box_quantity")
                        Else
                            txt_quantity.Text = -1
                        End If
                    Else
                        If bulkFound = True Then
                            txt_quantity.Text = selected_stock(0)("item_box_quantity")
                        Else
                            txt_quantity.Text = 1
                        End If
                    End If
                End If

                ' The prompt appears only for items with an age limit outside Return mode, and
                ' only once per item id, because AgeCheckItems remembers each id already
                ' confirmed.
                If selected_stock(0)("required_age") > -1 _
                    And Not lab_mode.Text = "Return" And Not AgeCheckItems.Contains(selected_stock(0)("item_id")) Then
                    ' Answering No clears every entry box and leaves without touching the
                    ' checkout.
                    If MsgBox("This stock item has a minimum age requirement of " & selected_stock(0)("required_age") & " years." & vbNewLine & vbNewLine & "Continue with sale?", MsgBoxStyle.YesNo, "Age Check Required") = MsgBoxResult.No Then
                        txt_description.Clear()
                        txt_price.Clear()
                        txt_quantity.Clear()
                        txt_code.Clear()
                        txt_input.Clear()
                        txt_input.Focus()
                        Exit Sub
                    Else
                        AgeCheckItems.Add(selected_stock(0)("item_id"))
                    End If
                End If

                ' Returning an item flagged refund_auth needs a password that, once encoded,
                ' matches exactly one users row with user_level 1.
                If selected_stock(0)("refund_auth") And lab_mode.Text = "Return" Then
                    'this stock items returns requires authentication
                    Dim auth_dialog = New AuthDialog()
                    auth_dialog.HeaderLabel = "Refund Authorisation Required"
                    auth_dialog.InstructionText = "This stock item requires returns authorisation from an administrator.  Please enter an administrator password below."
                    auth_dialog.TextBoxLabel = "Admin Password:"

                    If auth_dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim crypt As New GeneralFunctions.CryptBase64
                        ' The typed password is encoded with CryptBase64 and compared with the
                        ' stored encoded value; zero matches or several matches are both rejected.
                        If ds.Tables("users").Select("user_password='" + crypt.EncodeString(auth_dialog.ResultText) + "' AND user_level=1").Length <> 1 Then
                            MsgBox("Admin user password not correct!", MsgBoxStyle.Information)
                            auth_dialog.Dispose()
                            txt_description.Clear()
                            txt_price.Clear()
                            txt_quantity.Clear()
                            txt_code.Clear()
                            txt_input.Clear()
                            txt_input.Focus()
                            Exit Sub
                        End If
                    Else
                        ' Cancelling the dialog has the same effect as a wrong password: the entry
                        ' is dropped.
                        auth_dialog.Dispose()
                        txt_description.Clear()
                        txt_price.Clear()
                        txt_quantity.Clear()
                        txt_code.Clear()
                        txt_input.Clear()
                        txt_input.Focus()
                        Exit Sub
                    End If
                    auth_dialog.Dispose()
                End If

                ' returning_measure defaults to a full measure. measures_select is shown only when
                ' a half or double price exists, and the code treats a value of 0 afterwards as a
                ' cancel.
                Dim checkout_item As DataRow = checkout.NewRow
                returning_measure = 1
                If selected_stock(0)("price_half") > -1 _
                    Or selected_stock(0)("price_double") > -1 Then
                    measures_select.ShowDialog()
                    If returning_measure = 0 Then
                        'if cancel button pressed for measures select form
                        txt_input.Clear()
                        txt_input.Focus()
                        Exit Sub
                    End If
                End If

                'first, loop through current checkout table, 
                'if same item... DONT add a new line, just update quantity column
                found = False
                ' Lines with no set price (-1) are never merged, so each scan of them makes a new
                ' line that can get its own price.
                If Not selected_stock(0)("item_retail") = -1 Then
                    For Each row As DataRow In checkout.Rows
                        ' A line merges only if code, measure and sale mode all match and it is
                        ' not a text-note line. Text-note lines therefore always stay separate.
                        If row("code") = selected_stock(0)("item_id") _
                            And returning_measure = row("measure") _
                            And lab_mode.Text = row("sale_mode") _
                            And row("note_enable") = False Then

                            ' The cap replaces the combined quantity. For example, 4 already on
                            ' the line plus 3 scanned against a max_units_per_sale of 6 gives 7,
                            ' which exceeds 6, so the line is set to 6.
                            If selected_stock(0)("max_units_per_sale") > -1 Then
                                If (row("quantity") + txt_quantity.Text) > selected_stock(0)("max_units_per_sale") Then
                                    MsgBox("This item has a maximum sale quantity of " & selected_stock(0)("max_units_per_sale") & " units per sale!", MsgBoxStyle.Information)
                                    row("quantity") = selected_stock(0)("max_units_per_sale")
                                Else
                                    row("quantity") = row("quantity") + txt_quantity.Text
                                End If
                            Else
                                row("quantity") = row("quantity") + txt_quantity.Text
                            End If
                            row("sale_mode") = lab_mode.Text

                            ' VFDCheckoutItemID records which checkout line the scan changed.
                            VFDCheckoutItemID = row("id")

                            found = True
                            Exit For
                        End If
                    Next
                End If

                If found = False Then
                    ' A cost of -1 is copied through as -1 when no cost is held.
                    If Not selected_stock(0)("item_cost_incvat") = -1 Then
                        checkout_item("cost") = selected_stock(0)("item_cost_incvat")
                    Else
                        checkout_item("cost") = -1
                    End If
                    checkout_item("vat_rate") = selected_stock(0)("item_tax_rate")
                    checkout_item("code") = selected_stock(0)("item_id")
                    checkout_item("description") = selected_stock(0)("item_description")
                    checkout_item("sale_mode") = lab_mode.Text
                    checkout_item("max_units_per_sale") = selected_stock(0)("max_units_per_sale")
                    checkout_item("lowest_priced") = False

                    If selected_stock(0)("max_units_per_sale") > -1 Then
                        ' The same cap is applied to a new line, measured against the row's
                        ' existing quantity value.
                        If (checkout_item("quantity") + txt_quantity.Text) > selected_stock(0)("max_units_per_sale") Then
                            MsgBox("This item has a maximum sale quantity of " & selected_stock(0)("max_units_per_sale") & " units per sale!", MsgBoxStyle.Information)
                            checkout_item("quantity") = selected_stock(0)("max_units_per_sale")
                        Else
                            checkout_item("quantity") = txt_quantity.Text
                        End If
                    Else
                        checkout_item("quantity") = txt_quantity.Text
                    End If

                    'pricing for full, half or double measure
                    If returning_measure = 1 Then
                        ' The retail price comes from the chosen measure. A measure of 0.5 uses
                        ' price_half and puts "1/2 " in front of the description; a measure of 2
                        ' uses price_double and adds "Double ".
                        checkout_item("retail") = String.Format("{0:f}", selected_stock(0)("item_retail"))
                    End If
                    If returning_measure = 0.5 Then
                        checkout_item("retail") = String.Format("{0:f}", selected_stock(0)("price_half"))
                    End If
                    If returning_measure = 2 Then
                        checkout_item("retail") = String.Format("{0:f}", selected_stock(0)("price_double"))
                    End If
                    checkout_item("measure") = returning_measure
                    If returning_measure = 0.5 Then
                        checkout_item("description") = "1/2 " & checkout_item("description")
                    End If
                    If returning_measure = 2 Then
                        checkout_item("description") = "Double " & checkout_item("description")
                    End If
                    'end pricing

                    checkout_item("line_discount") = 0      'just set default to 0% as db is setup to require something entered
                    checkout_item("promo_group") = selected_stock(0)("item_promo_group")
                    ' text_note marks the line as a note line, which later scans will not merge
                    ' into.
                    checkout_item("note_enable") = selected_stock(0)("text_note")

                    'find the highest current line number (ID)
                    Dim temp_int As Integer = 0
                    ' The new id is one more than the highest id present. With ids 1, 2 and 5 the
                    ' new line gets 6; an empty checkout gives 1. Ids left by deleted lines are
                    ' therefore not reused.
                    For Each row As DataRow In checkout.Rows
                        If row("id") > temp_int Then
                            temp_int = row("id")
                        End If
                    Next

                    checkout_item("id") = temp_int + 1     'increment the highest found number by one (sorts out deletions and stuff)
                    checkout.Rows.Add(checkout_item)

                    ' The display id points at the newly added line.
                    VFDCheckoutItemID = checkout_item("id")
                End If

                ' The fresh NewRow is replaced straight away; new_row ends up holding a reference
                ' to the matched stock row itself.
                Dim new_row As DataRow = ds.Tables("stock").NewRow
                new_row = selected_stock(0)
                populate_list()

                txt_input.Clear()

                'this restores the entry that may be cleared when populate_list populates the checkout listview
                selected_stock(0) = new_row

                ' A newly added line with no price opens the keypad in set_price mode. It selects
                ' the list item and the checkout row whose id equals UnassignedPriceID.
                If selected_stock(0)("item_retail") = -1 And found = False Then
                    ListView1.Focus()
                    For Each row As ListViewItem In Me.ListView1.Items
                        ' Only numeric tags are compared, so items with a non-numeric Tag are
                        ' skipped.
                        If IsNumeric(row.Tag) Then
                            If row.Tag = UnassignedPriceID Then
                                row.Selected = True
                                Exit For
                            End If
                        End If
                    Next
                    SelectedCheckoutRow = checkout.Select("id='" & UnassignedPriceID & "'")(0)
                    keypad_mode = "set_price"
                    keypad.ShowDialog()
                    ' SelectedCheckoutRow is cleared once the keypad closes, so it is not used by
                    ' a later action.
                    SelectedCheckoutRow = Nothing
                End If

                ' found is a shared field, so it is reset for the next scan.
                found = False
            Else
                txt_code.Text = "Stock Item Not Found"
                txt_description.Clear()
                txt_price.Clear()
                txt_quantity.Clear()
                ' stock_prompt controls whether users may create the missing item. If it is off,
                ' or the user is below level 1, only the plain not-found dialog is shown.
                If ds.Tables("settings").Rows(0)("stock_prompt") = True Then
                    ' With logins disabled, anyone gets the admin option. Choosing it opens
                    ' admin_screen with the scanned text entered as both the code and the barcode.
                    If ds.Tables("settings").Rows(0)("login_disable") = True Then
                        'in this section there is no logged in user
                        Dim new_stock_item_dialog As New stock_not_found_dialog
                        new_stock_item_dialog.ShowAdminOption = True

                        If new_stock_item_dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            admin_screen.txt_code.Text = txt_input.Text
                            admin_screen.txt_barcode.Text = txt_input.Text
                            admin_screen.ShowDialog()
                            txt_input.Clear()
                        Else
                            txt_input.Clear()
                        End If
                        new_stock_item_dialog.Dispose()
                    Else
                        'in this section there is a user logged in, so if admin... allow adding of stock item
                        If logged_in > -1 Then
                            ' Only users at level 1 or higher get the option to add the missing
                            ' item.
                            If selected_user(0)("user_level") >= 1 Then
                                Dim new_stock_item_dialog As New stock_not_found_dialog
                                new_stock_item_dialog.ShowAdminOption = True

                                If new_stock_item_dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                    admin_screen.txt_code.Text = txt_input.Text
                                    admin_screen.txt_barcode.Text = txt_input.Text
                                    admin_screen.ShowDialog()
                                    txt_input.Clear()
                                Else
                                    txt_input.Clear()
                                End If
                                new_stock_item_dialog.Dispose()
                            Else
                                ' Users below level 1 see the dialog without the admin option.
                                Dim new_stock_item_dialog As New stock_not_found_dialog
                                new_stock_item_dialog.ShowDialog()
                                new_stock_item_dialog.Dispose()
                                txt_input.Clear()
                            End If
                        Else
                        End If
                    End If
                Else
                    Dim new_stock_item_dialog As New stock_not_found_dialog
                    new_stock_item_dialog.ShowDialog()
                    new_stock_item_dialog.Dispose()
                    txt_input.Clear()
                End If
            End If
        Else
            ' Empty input is just cleared; no lookup is done.
            txt_input.Clear()
        End If

        ' A "Single Return" ends after this scan, whether it succeeded, was not found or was
        ' empty. The early exits above (age refused, authorisation failed, measure cancelled)
        ' leave it in place.
        If btn_sale_mode.Text = "Single Return" Then
            btn_sale_mode.Text = "Sale"
            btn_sale_mode.BackColor = Color.DarkBlue
            lab_mode.Text = "Sale"
        End If

        txt_input.Focus()
    End Sub
End Class
