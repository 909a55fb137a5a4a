''' <summary>
''' An on-screen numeric keypad that collects one number for terminal_screen and writes it back
''' according to terminal_screen.keypad_mode, which must be set before the form loads because Load
''' reads it. Load uses the mode to choose which buttons are enabled and what the title says, and
''' labels the cash buttons from the current culture's currency. Digit buttons append characters,
''' and cash buttons add fixed amounts. TextChanged trims extra decimal places as the text changes.
''' OK, also reached by pressing Enter, checks the entry and writes it into terminal_screen's
''' fields, its selected checkout row or its checkout table. Every close path ends in FormClosed,
''' which restarts terminal_screen.Timer1.
''' </summary>
Public Class keypad
    Dim i As Integer
#Region "Buttons"
    ''' <summary>
    ''' The digit buttons always append at the end of the text, wherever the caret is. TextChanged
    ''' then applies the decimal-place limit for the current mode.
    ''' </summary>
    Private Sub btn_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_1.Click
        txt_screen.AppendText("1")
    End Sub
    ''' <summary>
    ''' This runs on every way the form closes: OK, cancel or the window's close box. So Timer1 on
    ''' terminal_screen is re-enabled each time the keypad goes away, and then the form's resources
    ''' are released.
    ''' </summary>
    Private Sub keypad_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        terminal_screen.Timer1.Enabled = True
        Me.Dispose()
    End Sub
    Private Sub btn_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_2.Click
        txt_screen.AppendText("2")
    End Sub
    Private Sub btn_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_3.Click
        txt_screen.AppendText("3")
    End Sub
    Private Sub btn_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_4.Click
        txt_screen.AppendText("4")
    End Sub
    Private Sub btn_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_5.Click
        txt_screen.AppendText("5")
    End Sub
    Private Sub btn_6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_6.Click
        txt_screen.AppendText("6")
    End Sub
    Private Sub btn_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_7.Click
        txt_screen.AppendText("7")
    End Sub
    Private Sub btn_8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_8.Click
        txt_screen.AppendText("8")
    End Sub
    Private Sub btn_9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_9.Click
        txt_screen.AppendText("9")
    End Sub
    Private Sub btn_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_0.Click
        txt_screen.AppendText("0")
    End Sub
    ''' <summary>
    ''' A point is appended even if one is already there. Text with two points fails IsNumeric, so
    ''' OK sends it down its empty-entry branch.
    ''' </summary>
    Private Sub btn_decimal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_decimal.Click
        txt_screen.AppendText(".")
    End Sub
#End Region

#Region "Calculations"
    Private Sub keypad_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim denomination As String

        ' Setting the keypad for different purposes
        If terminal_screen.keypad_mode = "quantity" Or terminal_screen.keypad_mode = "amend_quantity" Then
            btn_decimal.Enabled = True
            btn_1pound.Enabled = False
            btn_2pounds.Enabled = False
            btn_5pounds.Enabled = False
            btn_10pounds.Enabled = False
            btn_15pounds.Enabled = False
            btn_20pounds.Enabled = False
            btn_50p.Enabled = False
            btn_95p.Enabled = False
            btn_99p.Enabled = False
            btn_cancel.Enabled = False
            Me.Text = "Please Enter Quantity"
        End If

        ' amend_price leaves the cash buttons as designed and only disables cancel.
        If terminal_screen.keypad_mode = "amend_price" Then
            btn_decimal.Enabled = True
            btn_cancel.Enabled = False
            Me.Text = "Please Enter Price"
        End If

        ' set_price is the only listed mode that leaves cancel at its designer state.
        If terminal_screen.keypad_mode = "set_price" Then
            btn_decimal.Enabled = True
            Me.Text = "Please Enter Price"
        End If

        ' Discount modes disable cash buttons and cancel but do not touch the decimal button.
        If terminal_screen.keypad_mode = "discount" Or terminal_screen.keypad_mode = "single_discount" Then
            btn_1pound.Enabled = False
            btn_2pounds.Enabled = False
            btn_5pounds.Enabled = False
            btn_10pounds.Enabled = False
            btn_15pounds.Enabled = False
            btn_20pounds.Enabled = False
            btn_50p.Enabled = False
            btn_95p.Enabled = False
            btn_99p.Enabled = False
            btn_cancel.Enabled = False
            Me.Text = "Please Enter % Discount (0-100%)"
        End If

        ' Making change denominations dynamic with global denomination
        denomination = ""
        ' FormatCurrency(0, 0) formats zero with no decimals in the current culture, and stripping
        ' the zeros and spaces leaves just the symbol. For example, "£0" gives "£" and so the
        ' suffix "p". A symbol not listed here leaves the suffix empty, so the buttons read "50",
        ' "95" and "99".
        If Trim(Replace(FormatCurrency(0, 0), "0", "")) = "£" Then
            denomination = "p"
        End If
        If Trim(Replace(FormatCurrency(0, 0), "0", "")) = "$" Then
            denomination = "¢"
        End If
        If Trim(Replace(FormatCurrency(0, 0), "0", "")) = "€" Then
            denomination = "¢"
        End If

        ' The & operator turns the number into text, so with a "£" culture this shows "50p".
        btn_50p.Text = 50 & denomination
        btn_95p.Text = 95 & denomination
        btn_99p.Text = 99 & denomination


        ' Making change quantities dynamic with global currency
        btn_1pound.Text = String.Format("{0:c0}", 1)
        ' The c0 format gives the culture's currency symbol with no decimals; a "£" culture, for
        ' example, shows "£2" here.
        btn_2pounds.Text = String.Format("{0:c0}", 2)
        btn_5pounds.Text = String.Format("{0:c0}", 5)
        btn_10pounds.Text = String.Format("{0:c0}", 10)
        btn_15pounds.Text = String.Format("{0:c0}", 15)
        btn_20pounds.Text = String.Format("{0:c0}", 20)
    End Sub
    ''' <summary>
    ''' Adds 5 to the amount on screen. Text with a point is read as currency units: "2.50" becomes
    ''' "7.50". Text without a point is read as minor units: "250" is 2.50, plus 5 gives "7.50".
    ''' Empty or non-numeric text is replaced by "5.00". The f format always leaves two decimals.
    ''' </summary>
    Private Sub btn_5pounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_5pounds.Click
        If IsNumeric(txt_screen.Text) Then
            If txt_screen.Text.Contains(".") Then
                txt_screen.Text = String.Format("{0:f}", CDbl(txt_screen.Text) + CDbl(5))
            Else
                txt_screen.Text = String.Format("{0:f}", ((CDbl(txt_screen.Text) / CDbl(100)) + CDbl(5)))
            End If
        Else
            txt_screen.Text = String.Format("{0:f}", 5)
        End If
    End Sub
    ''' <summary>
    ''' Same rules as the 5 button, adding 10. For example, "1" without a point is 0.01 and becomes
    ''' "10.01".
    ''' </summary>
    Private Sub btn_10pounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_10pounds.Click
        If IsNumeric(txt_screen.Text) Then
            If txt_screen.Text.Contains(".") Then
                txt_screen.Text = String.Format("{0:f}", CDbl(txt_screen.Text) + CDbl(10))
            Else
                txt_screen.Text = String.Format("{0:f}", ((CDbl(txt_screen.Text) / CDbl(100)) + CDbl(10)))
            End If
        Else
            txt_screen.Text = String.Format("{0:f}", 10)
        End If
    End Sub
    ''' <summary>
    ''' Same rules as the 5 button, adding 15.
    ''' </summary>
    Private Sub btn_15pounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_15pounds.Click
        If IsNumeric(txt_screen.Text) Then
            If txt_screen.Text.Contains(".") Then
                txt_screen.Text = String.Format("{0:f}", CDbl(txt_screen.Text) + CDbl(15))
            Else
                txt_screen.Text = String.Format("{0:f}", ((CDbl(txt_screen.Text) / CDbl(100)) + CDbl(15)))
            End If
        Else
            txt_screen.Text = String.Format("{0:f}", 15)
        End If
    End Sub
    ''' <summary>
    ''' Same rules as the 5 button, adding 20.
    ''' </summary>
    Private Sub btn_20pounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_20pounds.Click
        If IsNumeric(txt_screen.Text) Then
            If txt_screen.Text.Contains(".") Then
                txt_screen.Text = String.Format("{0:f}", CDbl(txt_screen.Text) + CDbl(20))
            Else
                txt_screen.Text = String.Format("{0:f}", ((CDbl(txt_screen.Text) / CDbl(100)) + CDbl(20)))
            End If
        Else
            txt_screen.Text = String.Format("{0:f}", 20)
        End If
    End Sub
    Private Sub txt_screen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_screen.TextChanged
        ' Price and discount entries keep at most two decimal places. For example, in "12.345" the
        ' point is at index 2 and 6 - 2 = 4 > 3, so Remove(5, 1) leaves "12.34".
        If terminal_screen.keypad_mode = "set_price" Or terminal_screen.keypad_mode = "amend_price" Or terminal_screen.keypad_mode = "discount" Or terminal_screen.keypad_mode = "single_discount" Then
            If txt_screen.Text.Contains(".") Then
                Dim index As Integer = txt_screen.Text.IndexOf(".")
                If txt_screen.Text.Length - index > 3 Then
                    ' Setting Text fires this handler again, but the shortened text passes the
                    ' length test, so it does not loop. Replacing Text moves the caret to the
                    ' start, so the next line puts it back at the end for further typing.
                    txt_screen.Text = txt_screen.Text.Remove(index + 3, txt_screen.Text.Length - index - 3)
                    txt_screen.SelectionStart = txt_screen.Text.Length
                End If
            End If
        End If
        ' Quantities allow three decimal places. For example, "1.2345" is cut to "1.234".
        If terminal_screen.keypad_mode = "quantity" Or terminal_screen.keypad_mode = "amend_quantity" Then
            If txt_screen.Text.Contains(".") Then
                Dim index As Integer = txt_screen.Text.IndexOf(".")
                If txt_screen.Text.Length - index > 4 Then
                    txt_screen.Text = txt_screen.Text.Remove(index + 4, txt_screen.Text.Length - index - 4)
                    txt_screen.SelectionStart = txt_screen.Text.Length
                End If
            End If
        End If
        If txt_screen.Text.Length > 0 Then
            ' A leading point gets a zero in front, so ".5" becomes "0.5".
            If txt_screen.Text.StartsWith(".") Then
                txt_screen.Text = "0" & txt_screen.Text
                txt_screen.SelectionStart = txt_screen.Text.Length
            End If
        End If
    End Sub
    ''' <summary>
    ''' Re-enables terminal_screen and presses its clear button before closing. FormClosed then
    ''' restarts its timer.
    ''' </summary>
    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        terminal_screen.Enabled = True
        terminal_screen.btn_clear.PerformClick()
        Me.Close()
    End Sub
    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click
        ' Empty or non-numeric text skips every write below and goes to the Else branch.
        If Not String.IsNullOrEmpty(txt_screen.Text) And IsNumeric(txt_screen.Text) Then

            ' Change the item quantity
            If terminal_screen.keypad_mode = "quantity" Then
                ' The quantity is passed on as the raw text; no zero or upper limit is checked in
                ' this mode.
                terminal_screen.next_quantity = txt_screen.Text
            End If

            ' Change quantity of existing line item
            If terminal_screen.keypad_mode = "amend_quantity" Then

                ' Prevent users from only entering 0 as quantity
                If CDbl(txt_screen.Text) = 0 Then
                    MsgBox("Quantity cannot be zero! To remove the item use the 'VOID' button.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                ' Prevent users from over-exceeding the maximum units that may be sold per sale
                If terminal_screen.lab_mode.Text = "Sale" Then

                    If terminal_screen.SelectedCheckoutRow("max_units_per_sale") > -1 Then
                        If txt_screen.Text > terminal_screen.SelectedCheckoutRow("max_units_per_sale") Then
                            MsgBox("This item has a maximum sale quantity of " & terminal_screen.SelectedCheckoutRow("max_units_per_sale") & " units per sale!", MsgBoxStyle.Information)
                            ' When the entry is over the cap, the row gets the cap instead, and
                            ' the screen is rewritten so the copy to txt_quantity below also shows
                            ' the cap. For example, a cap of 5 with an entry of 8 stores 5.
                            terminal_screen.SelectedCheckoutRow("quantity") = terminal_screen.SelectedCheckoutRow("max_units_per_sale")
                            txt_screen.Text = CStr(terminal_screen.SelectedCheckoutRow("max_units_per_sale"))
                        Else
                            terminal_screen.SelectedCheckoutRow("quantity") = txt_screen.Text
                        End If
                    Else
                        terminal_screen.SelectedCheckoutRow("quantity") = txt_screen.Text
                    End If


                Else ' Otherwise we are in the process of giving a refund, so the quantity will be sold back

                    ' Outside "Sale" mode the row quantity is stored negated, so "3" becomes -3.
                    ' txt_quantity still receives the positive text.
                    terminal_screen.SelectedCheckoutRow("quantity") = -(CDbl(txt_screen.Text))

                End If

                ' populate_list is called after the row has been updated, so the list shows the
                ' new quantity.
                terminal_screen.txt_quantity.Text = txt_screen.Text
                terminal_screen.populate_list()
            End If

            ' Change or set the item price
            If terminal_screen.keypad_mode = "amend_price" Or terminal_screen.keypad_mode = "set_price" Then

                ' With fast_entry on, a price typed without a separator is read as minor units.
                ' For example, "199" becomes "1.99"; "1.5" or "1,5" is left as typed.
                If terminal_screen.ds.Tables("settings").Rows(0).Item("fast_entry") = True Then
                    ' Automatically insert decimals in price if they aren't there
                    If (Not txt_screen.Text.Contains(".")) And (Not txt_screen.Text.Contains(",")) Then
                        txt_screen.Text = String.Format("{0:f}", ((CDbl(txt_screen.Text) / CDbl(100))))
                    End If
                End If


                ' The same text goes to both the row's retail value and terminal_screen's price
                ' box before the list is rebuilt.
                terminal_screen.SelectedCheckoutRow("retail") = txt_screen.Text
                terminal_screen.txt_price.Text = txt_screen.Text
                terminal_screen.populate_list()

            End If

            ' Add a global discount
            If terminal_screen.keypad_mode = "discount" Then
                ' The range check includes both ends, so 0 and 100 are both accepted. A value
                ' outside it shows a message and leaves the keypad open for correction.
                If CDbl(txt_screen.Text) >= 0 And CDbl(txt_screen.Text) <= 100 Then

                    terminal_screen.global_discount = txt_screen.Text

                    ' Only rows whose line_discount is 0 take the global value, so a line with its
                    ' own discount keeps it. For example, rows with 0 and 10, given 15, end up
                    ' with 15 and 10.
                    For Each dr As DataRow In terminal_screen.checkout.Rows
                        If dr("line_discount") = 0 Then
                            dr("line_discount") = txt_screen.Text
                        End If
                    Next
                Else
                    MsgBox("Discount must be between 0 and 100%.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If

            ' Add a discount for the selected line item on the screen
            If terminal_screen.keypad_mode = "single_discount" Then
                ' Same 0 to 100 check, but the value is written only to the selected line.
                If CDbl(txt_screen.Text) >= 0 And CDbl(txt_screen.Text) <= 100 Then
                    terminal_screen.SelectedCheckoutRow("line_discount") = txt_screen.Text
                Else
                    MsgBox("Discount must be between 0 and 100%.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If

            ' This is reached only when no mode branch above exited early, so every rejected entry
            ' keeps the form open.
            Me.Close()
        Else
            ' Price was left empty, but must be filled by user
            If terminal_screen.keypad_mode = "set_price" Then
                MsgBox("Price cannot be empty!", MsgBoxStyle.Exclamation)
            Else
                ' In all other cases allow an empty screen
                Me.Close()
            End If
        End If
    End Sub
    Private Sub btn_clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_clear.Click
        ' This clears only the keypad's own display; terminal_screen is not touched.
        Me.txt_screen.Clear()
    End Sub
    Private Sub txt_screen_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_screen.KeyPress
        ' Marking the key as handled stops the Return character from reaching the text box. Enter
        ' then goes through the same checks as the OK button.
        If e.KeyChar = Chr(Keys.Return) Then
            e.Handled = True
            btn_ok.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Same rules as the 5 button, adding 1.
    ''' </summary>
    Private Sub btn_1pound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_1pound.Click
        If IsNumeric(txt_screen.Text) Then
            If txt_screen.Text.Contains(".") Then
                txt_screen.Text = String.Format("{0:f}", CDbl(txt_screen.Text) + CDbl(1))
            Else
                txt_screen.Text = String.Format("{0:f}", ((CDbl(txt_screen.Text) / CDbl(100)) + CDbl(1)))
            End If
        Else
            txt_screen.Text = String.Format("{0:f}", 1)
        End If
    End Sub
    ''' <summary>
    ''' Same rules as the 5 button, adding 0.5. For example, "2.00" becomes "2.50", and "200" (read
    ''' as 2.00) also becomes "2.50".
    ''' </summary>
    Private Sub btn_50p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_50p.Click
        If IsNumeric(txt_screen.Text) Then
            If txt_screen.Text.Contains(".") Then
                txt_screen.Text = String.Format("{0:f}", CDbl(txt_screen.Text) + CDbl(0.5))
            Else
                txt_screen.Text = String.Format("{0:f}", ((CDbl(txt_screen.Text) / CDbl(100)) + CDbl(0.5)))
            End If
        Else
            txt_screen.Text = String.Format("{0:f}", 0.5)
        End If
    End Sub
    ''' <summary>
    ''' Same rules as the 5 button, adding 0.95.
    ''' </summary>
    Private Sub btn_95p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_95p.Click
        If IsNumeric(txt_screen.Text) Then
            If txt_screen.Text.Contains(".") Then
                txt_screen.Text = String.Format("{0:f}", CDbl(txt_screen.Text) + CDbl(0.95))
            Else
                txt_screen.Text = String.Format("{0:f}", ((CDbl(txt_screen.Text) / CDbl(100)) + CDbl(0.95)))
            End If
        Else
            txt_screen.Text = String.Format("{0:f}", 0.95)
        End If
    End Sub
    ''' <summary>
    ''' Same rules as the 5 button, adding 0.99.
    ''' </summary>
    Private Sub btn_99p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_99p.Click
        If IsNumeric(txt_screen.Text) Then
            If txt_screen.Text.Contains(".") Then
                txt_screen.Text = String.Format("{0:f}", CDbl(txt_screen.Text) + CDbl(0.99))
            Else
                txt_screen.Text = String.Format("{0:f}", ((CDbl(txt_screen.Text) / CDbl(100)) + CDbl(0.99)))
            End If
        Else
            txt_screen.Text = String.Format("{0:f}", 0.99)
        End If
    End Sub
    ''' <summary>
    ''' Same rules as the 5 button, adding 2.
    ''' </summary>
    Private Sub btn_2pounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_2pounds.Click
        If IsNumeric(txt_screen.Text) Then
            If txt_screen.Text.Contains(".") Then
                txt_screen.Text = String.Format("{0:f}", CDbl(txt_screen.Text) + CDbl(2))
            Else
                txt_screen.Text = String.Format("{0:f}", ((CDbl(txt_screen.Text) / CDbl(100)) + CDbl(2)))
            End If
        Else
            txt_screen.Text = String.Format("{0:f}", 2)
        End If
    End Sub
    Private Sub keypad_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Focus goes to the display each time the form is activated, so typing on a physical
        ' keyboard lands there and Enter reaches the KeyPress handler.
        txt_screen.Select()
    End Sub
#End Region
End Class
