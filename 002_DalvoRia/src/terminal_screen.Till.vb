Imports System.IO
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports Microsoft.PointOfService

Partial Public Class terminal_screen
    Inherits System.Windows.Forms.Form

#Region "Lock state"
    'The same licence test as the unlock in Load
    Private Function licence_ok() As Boolean
        ' And does not short-circuit, so every term is evaluated. The result is True only when
        ' key_result divided by 51 equals key_instant and all four checks flags are True.
        ' login_prompt, timer_auto_login_Tick and till_unlocked all depend on this test.
        Return key_result / 51 = key_instant And checks1 And checks2 And checks3 And checks4
    End Function

    'Licensed, and either login is off or a user is logged in
    Private Function till_unlocked() As Boolean
        ' A login_disable of True means the till needs no login. Otherwise logged_in must hold a
        ' user id, where -1 means nobody is logged in.
        Return licence_ok() And (ds.Tables("settings").Rows(0).Item("login_disable") = True Or logged_in > -1)
    End Function

    Private Function flag(ByVal row As DataRow, ByVal column As String) As Boolean
        ' A null column counts as False, and AndAlso keeps the comparison from running on DBNull.
        Return Not IsDBNull(row(column)) AndAlso row(column) = True
    End Function

    'Enables the sale controls as Load does; admin, reports and accounts follow the user's rights
    Private Sub set_till_controls(ByVal enable As Boolean)
        ' The controls are held as Object, so Enabled is set late-bound on each one.
        For Each c As Object In New Object() {btn_complete, btn_last_print, btn_nextquan, btn_manual, btn_ud1, btn_ud2, btn_ud3, btn_ud4, btn_ud5, btn_ud6, btn_ud7, btn_ud8, btn_ud9, btn_ud10, btn_ud11, btn_ud12, btn_clear, txt_input, btn_discount, btn_sale_mode, btn_custom, btn_z}
            c.Enabled = enable
        Next
        ' AndAlso keeps selected_user from being read when disabling, so the controls can be
        ' locked while no user is selected. A user_level of 1 or more opens admin, and with it
        ' reports and accounts. Below that level, each of those two follows the user's own allow
        ' flag, where null means no.
        Dim admin As Boolean = enable AndAlso selected_user(0)("user_level") >= 1
        btn_admin.Enabled = admin
        btn_reports.Enabled = admin Or (enable AndAlso flag(selected_user(0), "user_allow_reports"))
        btn_accounts.Enabled = admin Or (enable AndAlso flag(selected_user(0), "user_allow_accounts"))
    End Sub
#End Region

#Region "Login"
    Private Sub btn_login_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_login.Click
        ' Because logged_in is -1 when nobody is logged in, the same button logs in or logs out.
        If logged_in = -1 Then
            login_prompt()
        Else
            log_out()
        End If
        txt_input.Focus()
    End Sub

    Private Sub lab_user_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lab_user.Click
        ' The user label opens the login only when nobody is logged in and login is required.
        If logged_in = -1 And ds.Tables("settings").Rows(0).Item("login_disable") = False Then login_prompt()
    End Sub

    Private Sub timer_auto_login_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_auto_login.Tick
        ' The timer is a one-shot: it turns itself off, and log_out arms it again. The licence is
        ' tested here first so that an unlicensed till does not raise the not-licensed message
        ' unasked.
        timer_auto_login.Enabled = False
        If logged_in = -1 And licence_ok() Then login_prompt()
    End Sub

    Private Sub login_prompt()
        If Not licence_ok() Then
            MsgBox("This terminal is not licensed. Please register DalvoRia to use the till.", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim auth_dialog As New AuthDialog
        auth_dialog.HeaderLabel = "User Login"
        auth_dialog.InstructionText = "Please enter your user password below."
        auth_dialog.TextBoxLabel = "Password:"
        If auth_dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim crypt As New GeneralFunctions.CryptBase64
            ' The typed password is encoded with CryptBase64 and matched against the stored
            ' user_password values. When several users share a password, the first row returned
            ' wins. Cancel closes the dialog without a message.
            Dim user As DataRow() = ds.Tables("users").Select("user_password='" + crypt.EncodeString(auth_dialog.ResultText) + "'")
            If user.Length > 0 Then
                log_in(user(0))
            Else
                MsgBox("User password not recognised!", MsgBoxStyle.Information)
            End If
        End If
        auth_dialog.Dispose()
    End Sub

    Private Sub log_in(ByVal user As DataRow)
        ' logged_in takes the user_id, and selected_user is selected again by that id; later code
        ' reads the user from selected_user(0).
        logged_in = user("user_id")
        selected_user = ds.Tables("users").Select("user_id=" & logged_in)
        lab_user.Text = "User: " & user("user_display_name")
        btn_login.Text = "Logout"
        set_till_controls(True)
        timer_auto_login.Enabled = False
        WriteSysLog("<TS> User login: " & user("user_display_name"))

        'the user's parked sale waits on the interrupt button
        If Convert.ToString(user("part_save_xml")) <> "" Then
            checkout_interrupted = New DataTable
            checkout_interrupted.ReadXml(New StringReader(user("part_save_xml")))
            btn_interrupt.Text = "Restore Sale"
        End If

        If ds.Tables("settings").Rows(0).Item("display_enable") = True Then
            display_mode = "Serving"
            write_display()
        End If
        ' Starts this user's inactivity logout.
        timeout_refresh()
    End Sub

    'Parks a sale in progress for the user, then locks the till
    Private Sub log_out()
        ' Only one sale can be parked. If one is already waiting, the logout is refused; otherwise
        ' the open sale is parked and saved with the user. With no sale open, an erase_xml set by
        ' a restore clears the user's saved copy in the database.
        If checkout.Rows.Count > 0 Then
            If btn_interrupt.Text = "Restore Sale" Then
                MsgBox("An interrupted sale is waiting. Please complete or void the current sale before logging out.", MsgBoxStyle.Information)
                Exit Sub
            End If
            interrupt_sale()
        ElseIf erase_xml Then
            save_user_sale(DBNull.Value)
        End If
        erase_xml = False
        ' The log line reads selected_user before it is set to Nothing below, so this order has to
        ' stay.
        WriteSysLog("<TS> User logout: " & selected_user(0)("user_display_name"))
        set_till_controls(False)
        logged_in = -1
        ' Clearing checkout_interrupted drops the parked copy from memory. A logged-in user's copy
        ' stays in part_save_xml and comes back at that user's next login.
        selected_user = Nothing
        checkout_interrupted = Nothing
        btn_interrupt.Text = "Sale Interrupt"
        lab_user.Text = "User: None"
        btn_login.Text = "Login"
        Timer_timeout.Enabled = False
        If ds.Tables("settings").Rows(0).Item("auto_login_screen") = True Then timer_auto_login.Enabled = True
    End Sub

    ''' <summary>
    ''' Disabling and then enabling restarts the countdown from zero, so each key handler that calls
    ''' this pushes the logout back. A login_timeout of 5 gives an Interval of 300000 ms. A value of
    ''' 0 or less leaves the timer off.
    ''' </summary>
    Private Sub timeout_refresh()
        Timer_timeout.Enabled = False
        If logged_in > -1 And ds.Tables("settings").Rows(0).Item("login_timeout") > 0 Then
            Timer_timeout.Interval = ds.Tables("settings").Rows(0).Item("login_timeout") * 60000 'in minutes
            Timer_timeout.Enabled = True
        End If
    End Sub

    Private Sub Timer_timeout_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_timeout.Tick
        ' The timer stops itself, so the logout fires once per countdown.
        Timer_timeout.Enabled = False
        If logged_in > -1 Then log_out()
    End Sub
#End Region

#Region "Scanner input"
    Private Sub txt_input_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_input.KeyPress
        ' Handled keeps the Enter key from reaching the text box, and a scanner that ends its code
        ' with Enter is read at once.
        If e.KeyChar = Chr(Keys.Return) Then
            e.Handled = True
            scanned("barcode")
        End If
    End Sub

    'A scanner that sends no Enter is read once the input pauses
    Private Sub txt_input_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_input.TextChanged
        ' Each change restarts timer_scan, so scanned runs only after the text has stopped
        ' changing for one timer interval. Emptying the box stops the timer.
        timer_scan.Enabled = False
        If txt_input.Text <> "" Then timer_scan.Enabled = True
    End Sub

    Private Sub timer_scan_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_scan.Tick
        timer_scan.Enabled = False
        If txt_input.Text <> "" Then scanned("barcode")
    End Sub

    Private Sub txt_input_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_input.Enter
        gb_scanner.Text = "Scanner Ready..."
        gb_scanner.ForeColor = Color.RoyalBlue
    End Sub

    Private Sub txt_input_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_input.Leave
        gb_scanner.Text = "Scanner Not Ready!"
        gb_scanner.ForeColor = Color.Red
        ' Leaving the input turns Timer1 back on; the key handlers below turn it off before they
        ' open their dialogs.
        Timer1.Enabled = True
    End Sub
#End Region

#Region "Sale keys"
    Private Sub btn_ud_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ud1.Click, btn_ud2.Click, btn_ud3.Click, btn_ud4.Click, btn_ud5.Click, btn_ud6.Click, btn_ud7.Click, btn_ud8.Click, btn_ud9.Click, btn_ud10.Click, btn_ud11.Click, btn_ud12.Click
        ' The key number comes from the button name: btn_ud7 gives 7.
        Dim key As Integer = CInt(CType(sender, Button).Name.Replace("btn_ud", ""))
        'ud_set_id of the chosen key set; 0 takes the settings' ud_set
        Dim set_id As Integer = 0
        If cb_ud_set.SelectedIndex > -1 Then set_id = cb_ud_set.SelectedValue
        Timer1.Enabled = False
        timeout_refresh()

        UDItemList.Clear()
        For Each item As DataRow In ud_items
            ' For each keyed item, GetUDAssignment gives an array for the chosen set, or Nothing.
            ' Element 1 must match the pressed key, and element 2 becomes the item's slot in
            ' UDItemList. Because ud_items is sorted by item_ud_index, an earlier item keeps a
            ' slot that a later item also claims.
            Dim UD As Array = GetUDAssignment(item("item_udkey"), set_id)
            If Not IsNothing(UD) Then
                If UD(1) = key And Not UDItemList.ContainsKey(CInt(UD(2))) Then UDItemList.Add(CInt(UD(2)), item("item_id"))
            End If
        Next

        If UDItemList.Count = 0 Then
            MsgBox("The selected key group is empty." & vbNewLine & vbNewLine & "To add items to this group select the required item(s) in the stock manager and select the key group you wish to add them to.", MsgBoxStyle.Information)
        Else
            item_select.ShowDialog()
        End If
        txt_input.Focus()
    End Sub

    'Stock search: a stock code sells the item, other text lists the items whose description holds it
    Private Sub btn_manual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_manual.Click
        Timer1.Enabled = False
        timeout_refresh()
        Dim search As New AuthDialog
        search.HeaderLabel = "Stock Search"
        search.InstructionText = "Enter a stock code, or part of an item description to list the matching items."
        search.TextBoxLabel = "Code / Description:"
        search.txt_input.UseSystemPasswordChar = False
        Dim text As String = ""
        If search.ShowDialog = Windows.Forms.DialogResult.OK Then text = search.ResultText.Trim
        search.Dispose()

        If text <> "" Then
            ' An exact stock code, with single quotes doubled for the filter, sells the item
            ' through scanned("id") as if it had been typed. Exactly one match is needed; no match
            ' or several matches fall through to the description search.
            If ds.Tables("stock").Select("item_id ='" + text.Replace("'", "''") + "'").Length = 1 Then
                txt_input.Text = text
                scanned("id")
            Else
                ' The characters [, ], *, % and ' are removed because they have meaning inside a
                ' DataTable LIKE filter. Text made only of these leaves an empty pattern, and LIKE
                ' '%%' then lists the first 20 items by description.
                Dim pattern As String = Regex.Replace(text, "[\[\]\*%']", "")
                UDItemList.Clear()
                For Each item As DataRow In ds.Tables("stock").Select("item_description LIKE '%" & pattern & "%'", "item_description ASC")
                    ' The list stops at 20 entries, numbered 1 to 20 in description order.
                    If UDItemList.Count = 20 Then Exit For
                    UDItemList.Add(UDItemList.Count + 1, item("item_id"))
                Next
                If UDItemList.Count = 0 Then
                    MsgBox("No stock items match '" & text & "'.", MsgBoxStyle.Information)
                Else
                    item_select.ShowDialog()
                End If
            End If
        End If
        txt_input.Focus()
    End Sub

    Private Sub btn_amend_price_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_amend_price.Click
        ' Nothing happens unless a checkout line is selected.
        If IsNothing(SelectedCheckoutRow) Then Exit Sub
        Timer1.Enabled = False
        timeout_refresh()
        keypad_mode = "amend_price"
        keypad.ShowDialog()
        txt_input.Focus()
    End Sub

    Private Sub btn_amend_quantity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_amend_quantity.Click
        If IsNothing(SelectedCheckoutRow) Then Exit Sub
        Timer1.Enabled = False
        timeout_refresh()
        keypad_mode = "amend_quantity"
        keypad.ShowDialog()
        txt_input.Focus()
    End Sub

    'A selected line takes a line discount, else the whole sale a global one; a set discount is cancelled
    Private Sub btn_discount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_discount.Click
        Timer1.Enabled = False
        timeout_refresh()
        ' Both a ListView selection and SelectedCheckoutRow are needed. If either is missing, the
        ' key acts on the whole sale.
        If ListView1.SelectedItems.Count > 0 And Not IsNothing(SelectedCheckoutRow) Then
            If SelectedCheckoutRow("line_discount") > 0 Then
                SelectedCheckoutRow("line_discount") = 0
            Else
                keypad_mode = "single_discount"
                keypad.ShowDialog()
            End If
        Else
            If global_discount > 0 Then
                'lines that took the global value lose it; own line discounts stay
                For Each row As DataRow In checkout.Rows
                    If row("line_discount") = global_discount Then row("line_discount") = 0
                Next
                global_discount = 0
            Else
                keypad_mode = "discount"
                keypad.ShowDialog()
            End If
        End If
        ' The selection is cleared and the list redrawn in every case, so the next key press
        ' cannot act on a stale line.
        SelectedCheckoutRow = Nothing
        populate_list()
        txt_input.Focus()
    End Sub

    Private Sub btn_complete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_complete.Click
        ' An empty checkout can be completed only in the Acc Payment mode shown in lab_mode. A
        ' negative retail marks a line that still has no price, and it blocks payment.
        If checkout.Rows.Count = 0 And lab_mode.Text <> "Acc Payment" Then Exit Sub
        If checkout.Select("retail < 0").Length > 0 Then
            MsgBox("Please enter a price for every item before completing the sale.", MsgBoxStyle.Information)
            Exit Sub
        End If
        Timer1.Enabled = False
        MultiTender.ShowDialog()
        txt_input.Focus()
    End Sub
#End Region

#Region "Interrupted sale"
    Private Sub btn_interrupt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_interrupt.Click
        ' The button text doubles as its state: "Sale Interrupt" parks the current sale, and
        ' "Restore Sale" brings the parked one back.
        If Not till_unlocked() Then Exit Sub
        If btn_interrupt.Text = "Sale Interrupt" Then
            If checkout.Rows.Count = 0 Then
                MsgBox("There is no sale to interrupt.", MsgBoxStyle.Information)
            Else
                interrupt_sale()
            End If
        Else
            If checkout.Rows.Count > 0 Then
                MsgBox("Please complete or void the current sale before restoring the interrupted sale.", MsgBoxStyle.Information)
                Exit Sub
            End If
            For Each row As DataRow In checkout_interrupted.Rows
                ' Restoring needs an empty checkout, so parked lines and current lines are never
                ' merged. ImportRow copies each parked row into checkout with its values.
                checkout.ImportRow(row)
            Next
            checkout_interrupted = Nothing
            btn_interrupt.Text = "Sale Interrupt"
            'the user's saved copy goes once the restored sale completes
            If logged_in > -1 Then erase_xml = True
            populate_list()
        End If
        txt_input.Focus()
    End Sub

    'Keeps a copy of the sale (and, for a logged in user, saves it with the user) and clears the checkout
    Private Sub interrupt_sale()
        ' Copy takes both the structure and the rows, so clearing checkout below leaves the parked
        ' copy intact. The saved XML includes the schema so that log_in can rebuild the table from
        ' it.
        checkout_interrupted = checkout.Copy()
        If logged_in > -1 Then
            Dim xml As New StringWriter
            checkout.WriteXml(xml, XmlWriteMode.WriteSchema)
            save_user_sale(xml.ToString)
        End If
        checkout.Rows.Clear()
        SelectedCheckoutRow = Nothing
        populate_list()
        btn_interrupt.Text = "Restore Sale"
        WriteSysLog("<TS> Sale interrupted.")
    End Sub

    Private Sub save_user_sale(ByVal xml As Object)
        ' The command builder attached to da_users supplies the UPDATE command that Update needs.
        ' Update writes every changed row of the users table, not only this user's. xml is typed
        ' as Object so that DBNull.Value can clear the column.
        Dim builder As New OleDbCommandBuilder(da_users)
        selected_user(0)("part_save_xml") = xml
        da_users.Update(ds, "users")
    End Sub
#End Region

#Region "Drawer"
    'Hidden drawer: a click on the total opens the drawer and records a no sale
    Private Sub txt_total_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_total.Click
        Dim settings As DataRow = ds.Tables("settings").Rows(0)
        ' flag treats a null hidden_drawer_disable as not disabled. The drawer test matches
        ' start_comms: a serial drawer on RS232 or an OPOS drawer, and a no sale is recorded only
        ' when one of these is present.
        If flag(settings, "hidden_drawer_disable") Or Not till_unlocked() Then Exit Sub
        If (settings("cash_drawer_enable") = True And settings("rs232_enable") = True) Or settings("opos_drawer_enable") = True Then
            open_drawer()
            WriteNoSale()
        End If
        txt_input.Focus()
    End Sub

    Public Sub open_drawer()
        Dim settings As DataRow = ds.Tables("settings").Rows(0)
        Try
            ' An OPOS drawer object takes priority. Otherwise the drawer is opened through the
            ' serial printer port, and only when the printer is not an OPOS device. open_code is a
            ' comma list of decimal character codes, each sent as one character: "1,2,3" writes
            ' three characters with codes 1, 2 and 3.
            If Not IsNothing(OPOS.opos_drawer) Then
                OPOS.opos_drawer.OpenDrawer()
            ElseIf settings("cash_drawer_enable") = True And settings("rs232_enable") = True And settings("opos_printer_enable") = False Then
                For Each code As String In Split(printer_codes.open_code, ",")
                    printer_port.Write(ChrW(CInt(code)))
                Next
            End If
            WriteSysLog("<TS> Cash drawer opened.")
        Catch ex As Exception
            MsgBox("The cash drawer could not be opened!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub show_drawer_status()
        lab_drawer_status.Text = DrawerStatus
        ' Only "Open" is shown in red; Closed and any other status are shown in green.
        If DrawerStatus = "Open" Then lab_drawer_status.ForeColor = Color.Red Else lab_drawer_status.ForeColor = Color.ForestGreen
    End Sub

    Private Sub timer_opos_drawer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_opos_drawer.Tick
        Try
            ' A failed status read stops the polling timer, so the error is logged once and the
            ' last status stays on screen.
            If OPOS.opos_drawer.DrawerOpened Then DrawerStatus = "Open" Else DrawerStatus = "Closed"
        Catch ex As Exception
            timer_opos_drawer.Enabled = False
            WriteSysLog("<TS> OPOS drawer status failed - " & ex.Message)
        End Try
        show_drawer_status()
    End Sub

    'Reads the printer's reply to the status request sent on the last tick, then asks again
    Private Sub timer_printer_monitor_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_printer_monitor.Tick
        ' PrintSlipReceipt sets monitor_holdoff while it writes, which keeps status requests out
        ' of a receipt. The first tick discards any stale input, and every tick that gets this far
        ' sends a new status request at the end.
        If monitor_holdoff Or Not printer_port.IsOpen Then Exit Sub
        Try
            If PrinterFirstTick Then
                printer_port.DiscardInBuffer()
                PrinterFirstTick = False
            ElseIf printer_port.BytesToRead > 0 Then
                Dim status As Integer
                ' Only the last byte received is kept, as the newest answer.
                Do While printer_port.BytesToRead > 0
                    status = printer_port.ReadByte()
                Loop
                printer_retry = 0
                ' A set drawer_status_bit means Open unless drawer_logic_invert flips it: bit set
                ' with invert False gives Open, and bit set with invert True gives Closed. Any
                ' reply resets the retry count.
                If ((status And drawer_status_bit) <> 0) Xor drawer_logic_invert Then DrawerStatus = "Open" Else DrawerStatus = "Closed"
                show_drawer_status()
            Else
                printer_retry += 1
                ' printer_retry keeps counting past 3, so the Offline notice is logged once per
                ' silence, and the next reply replaces Offline with the drawer status.
                If printer_retry = 3 Then
                    WriteSysLog("<TS> Receipt printer is not answering drawer status requests.")
                    lab_drawer_status.Text = "Offline"
                End If
            End If
            For Each code As String In Split(printer_codes.status_code, ",")
                printer_port.Write(ChrW(CInt(code)))
            Next
        Catch ex As Exception
            WriteSysLog("<TS> Printer status failed - " & ex.Message)
        End Try
    End Sub
#End Region

#Region "Customer display"
    'Writes the text for display_mode to the OPOS display or the serial display (20 x 2)
    Public Sub write_display()
        Dim total_message As String = My.Settings.vfd_total_message
        ' A negative total is a refund: the refund message is used and the amount is shown without
        ' its sign, so -12.5 shows as 12.50 with the usual two decimals.
        If trans_total < 0 Then total_message = My.Settings.vfd_refund_message
        Dim total As String = String.Format("{0:f}", Math.Abs(trans_total))
        ' Every write stops any scrolling. Only Standby restarts it, and only when the standby
        ' message is longer than the 20 character line.
        timer_character.Enabled = False
        Select Case display_mode
            Case "Startup"
                show_display("", "")
                show_display(My.Settings.vfd_end_message, standby_text())
            Case "Standby"
                message_index = 0
                show_display(My.Settings.vfd_end_message, standby_text())
                timer_character.Enabled = standby_text().Length > 20
            Case "Serving"
                ' Serving shows the logged-in user's name, and Item shows the selected checkout
                ' line's description and price above the running total.
                show_display(display_line(My.Settings.vfd_serving_message, selected_user(0)("user_display_name")), "")
            Case "Item"
                show_display(display_line(SelectedCheckoutRow("description"), String.Format("{0:f}", SelectedCheckoutRow("retail"))), display_line(total_message, total))
            Case "Checkout"
                show_display(display_line(total_message, total), "")
            Case "Change"
                show_display(display_line(total_message, total), display_line(My.Settings.vfd_change_message, MultiTender.txt_change.Text))
            Case "Card"
                show_display(display_line(total_message, total), "Card payment...")
        End Select
    End Sub

    Private Function standby_text() As String
        Return Convert.ToString(ds.Tables("settings").Rows(0).Item("standby_message"))
    End Function

    'Left text and right-aligned value on one 20 character line
    Private Function display_line(ByVal left_text As String, ByVal value As String) As String
        ' The value keeps its full width at the right, and the left text is cut to leave at least
        ' one space. For example, "Total" with "12.50" is cut to at most 14 characters, padded to
        ' 15 and joined to make exactly 20.
        Return Microsoft.VisualBasic.Left(left_text, Math.Max(0, 19 - value.Length)).PadRight(20 - value.Length) & value
    End Function

    Private Sub show_display(ByVal line1 As String, ByVal line2 As String)
        ' Padding and then cutting makes each line exactly 20 characters, so on the serial display
        ' line2 begins straight after line1's 20 characters.
        line1 = Microsoft.VisualBasic.Left(line1.PadRight(20), 20)
        line2 = Microsoft.VisualBasic.Left(line2.PadRight(20), 20)
        Try
            If ds.Tables("settings").Rows(0).Item("opos_display_enable") = True Then
                ' In OPOS mode, a display that did not start is skipped without a message.
                If IsNothing(OPOS.opos_display) Then Exit Sub
                OPOS.opos_display.DisplayTextAt(0, 0, line1, DisplayTextMode.Normal)
                OPOS.opos_display.DisplayTextAt(1, 0, line2, DisplayTextMode.Normal)
            ElseIf display_port.IsOpen Then
                'form feed clears the display and homes the cursor
                display_port.Write(Chr(12) & line1 & line2)
            End If
        Catch ex As Exception
            WriteSysLog("<TS> Customer display write failed - " & ex.Message)
        End Try
    End Sub

    'Standby message scrolls along the second line
    Private Sub timer_character_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_character.Tick
        ' Four spaces separate the end of the message from its restart. The text rotates one
        ' character per tick: "SALE" becomes "SALE    ", and index 1 gives "ALE    S". Mod wraps
        ' the index back to 0 at the end.
        Dim text As String = standby_text() & "    "
        message_index = (message_index + 1) Mod text.Length
        show_display(My.Settings.vfd_end_message, text.Substring(message_index) & text.Substring(0, message_index))
    End Sub

    Private Sub timer_display_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_display.Tick
        ' The timer is a one-shot: the display falls back to standby once, until something enables
        ' this timer again.
        timer_display.Enabled = False
        display_mode = "Standby"
        write_display()
    End Sub
#End Region

#Region "Receipts"
    Public Sub PrintSlipReceipt(ByVal ReceiptText As String)
        ' monitor_holdoff pauses drawer polling while the receipt is sent. It is cleared
        ' afterwards even when printing fails, since the Catch does not rethrow.
        monitor_holdoff = True
        Try
            If ds.Tables("settings").Rows(0)("opos_printer_enable") = False Then
                printer_port.Write(ReceiptText)
                If ds.Tables("settings").Rows(0)("autocut_enable") = True Then
                    ' cut_code is a comma list of character codes, the same form as the drawer
                    ' open codes.
                    For Each code As String In Split(printer_codes.cut_code, ",")
                        printer_port.Write(ChrW(CInt(code)))
                    Next
                End If
            Else
                OPOS.opos_printer.PrintNormal(PrinterStation.Receipt, ReceiptText)
                If ds.Tables("settings").Rows(0)("autocut_enable") = True Then OPOS.opos_printer.CutPaper(100)
            End If
        Catch ex As Exception
            MsgBox("A printing error occured!" & vbCr & vbCr & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        monitor_holdoff = False
    End Sub

    Public Sub PrintA4Receipt()
        Dim receipt As New Global.DalvoRia.A4Receipt
        receipt.PrintReceipt()
    End Sub

    Public Sub EmailSlipReceipt(ByVal ReceiptText As String, ByVal EmailAddress As String, ByVal Subject As String)
        ' The pattern asks for a single @ with a dot somewhere after it and no spaces anywhere;
        ' text without a dot after the @ is rejected before any mail is built.
        If Not Regex.IsMatch(EmailAddress, "^[^@\s]+@[^@\s]+\.[^@\s]+$") Then
            MsgBox("'" & EmailAddress & "' is not a valid email address. The receipt was not sent.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The first smtp_settings row gives the server, the account used both to log in and as the
        ' sender, and ssl_enable. A send failure is shown to the user but not logged.
        Dim smtp As DataRow = ds.Tables("smtp_settings").Rows(0)
        Try
            Dim client As New SmtpClient(CStr(smtp("server_address")))
            client.Credentials = New Net.NetworkCredential(CStr(smtp("email_account")), CStr(smtp("email_password")))
            client.EnableSsl = smtp("ssl_enable")
            client.Send(New MailMessage(CStr(smtp("email_account")), EmailAddress, Subject, ReceiptText))
            WriteSysLog("<TS> Receipt emailed to " & EmailAddress)
        Catch ex As Exception
            MsgBox("An error occurred whilst sending the receipt email! Please check the SMTP settings in admin." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    'Reprints the last receipt the ways receipt_type names: 0 slip, 1 A4, 2 slip and A4, 3 slip and email, 4 A4 and email, 5 all
    Private Sub btn_last_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_last_print.Click
        Timer1.Enabled = False
        timeout_refresh()
        Dim receipt_type As Integer = ds.Tables("settings").Rows(0).Item("receipt_type")
        Dim receipt_file As String = path & "\Working\receipt.txt"
        ' The last receipt is read from Working\receipt.txt; if that file is missing, nothing is
        ' reprinted in any form.
        If Not File.Exists(receipt_file) Then
            MsgBox("There is no receipt to print.", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Slip copies also need rs232_enable on. When the last transaction was EFT, the customer
        ' copy in customer_receipt.txt prints as a second slip. For example, receipt_type 3 prints
        ' a slip and then asks for an address, and 4 prints A4 and then asks.
        If {0, 2, 3, 5}.Contains(receipt_type) And ds.Tables("settings").Rows(0).Item("rs232_enable") = True Then
            PrintSlipReceipt(File.ReadAllText(receipt_file))
            If My.Settings.last_transaction_eft And File.Exists(path & "\Working\customer_receipt.txt") Then PrintSlipReceipt(File.ReadAllText(path & "\Working\customer_receipt.txt"))
        End If
        If {1, 2, 4, 5}.Contains(receipt_type) Then PrintA4Receipt()
        If {3, 4, 5}.Contains(receipt_type) Then
            Dim address As New AuthDialog
            address.HeaderLabel = "Email Receipt"
            address.InstructionText = "Enter the email address to send the last receipt to."
            address.TextBoxLabel = "Email Address:"
            address.txt_input.UseSystemPasswordChar = False
            ' The subject joins business_name and last_transaction_id. A cancelled dialog sends
            ' nothing.
            If address.ShowDialog = Windows.Forms.DialogResult.OK Then EmailSlipReceipt(File.ReadAllText(receipt_file), address.ResultText, ds.Tables("settings").Rows(0)("business_name") & " - Sales Receipt " & My.Settings.last_transaction_id)
            address.Dispose()
        End If
        txt_input.Focus()
    End Sub

    'Refills the stock table from the EPOS database; runs on the payment worker, so it uses its own connection
    Public Shared Sub reload_stock_data()
        ' This Shared method reaches ds and path, so both are shared members. It makes the same
        ' database choice as load_data and clears the rows before Fill so the stock is not
        ' doubled.
        Dim stock_con As New OleDbConnection
        If ds.Tables("settings").Rows(0).Item("terminal_mode") = 1 Then
            stock_con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & ds.Tables("settings").Rows(0).Item("server_ip") & "/Database/epos-db.mdb"
        Else
            stock_con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & path & "\Database\epos-db.mdb"
        End If
        Dim da As New OleDbDataAdapter("SELECT * FROM stock", stock_con)
        ds.Tables("stock").Rows.Clear()
        da.Fill(ds, "stock")
    End Sub
#End Region

#Region "Other screens"
    Private Sub btn_admin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_admin.Click
        Timer1.Enabled = False
        Timer_timeout.Enabled = False
        ' Both timers are stopped so neither fires while admin is open. Afterwards the tables are
        ' read again, the timeout restarts and Timer1 is turned back on.
        admin_screen.ShowDialog()
        'settings, stock and keys may have changed
        load_data()
        build_display()
        timeout_refresh()
        Timer1.Enabled = True
    End Sub

    Private Sub btn_reports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_reports.Click
        Timer1.Enabled = False
        Timer_timeout.Enabled = False
        reports.ShowDialog()
        timeout_refresh()
    End Sub

    Private Sub btn_accounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_accounts.Click
        Timer1.Enabled = False
        Timer_timeout.Enabled = False
        accounts.ShowDialog()
        timeout_refresh()
        Timer1.Enabled = True
    End Sub

    Private Sub btn_about_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_about.Click
        Timer1.Enabled = False
        AboutBox1.ShowDialog()
    End Sub

    Private Sub btn_shutdown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_shutdown.Click
        ' Shutdown is refused while a sale is open, and a No answer leaves the program running.
        If checkout.Rows.Count > 0 Then
            MsgBox("Please complete or void the current sale before shutting down.", MsgBoxStyle.Information)
            Exit Sub
        End If
        If MsgBox("Shut down DalvoRia?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        shut_down()
        'the EEOnline worker never returns, so the program ends here
        End
    End Sub

    'Blanks the display, releases the devices, saves the settings and, unless disabled, shuts the PC down
    Friend Sub shut_down()
        WriteSysLog("<TS> Shutdown.")
        If ds.Tables("settings").Rows(0).Item("display_enable") = True Then show_display("", "")
        ' Each OPOS device is disabled and then closed in its own Try, so one failing device does
        ' not stop the others. A device that never started is Nothing and is skipped.
        For Each device As PosCommon In New PosCommon() {OPOS.opos_printer, OPOS.opos_drawer, OPOS.opos_display}
            Try
                If Not IsNothing(device) Then
                    device.DeviceEnabled = False
                    device.Close()
                End If
            Catch ex As Exception
                WriteSysLog("<TS> Device release failed - " & ex.Message)
            End Try
        Next
        If printer_port.IsOpen Then printer_port.Close()
        If display_port.IsOpen Then display_port.Close()
        ' My.Settings is saved before the PC shutdown starts, which keeps last_transaction_id and
        ' the other user settings.
        My.Settings.Save()
        ' A null shutdown_disable counts as off, so the PC shuts down. "shutdown -s -t 0" asks
        ' Windows to shut down at once, and UseShellExecute False starts that program directly.
        If Not flag(ds.Tables("settings").Rows(0), "shutdown_disable") Then
            Try
                Process.Start(New ProcessStartInfo("shutdown", "-s -t 0") With {.UseShellExecute = False})
            Catch ex As Exception
                MsgBox("The computer could not be shut down!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End If
    End Sub
#End Region

End Class
