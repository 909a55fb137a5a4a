' Writes a plain-text receipt for the current sale and starts the sale's background processing
' once the tendered payments pass validation. MakeReceipt reads the settings row, the checkout
' rows, the payments list and the form's DiscountAmount, SurchargeAmount, VatContent and change
' box, so those must hold the final figures before it runs. The confirm handler checks the tender
' and then starts TransactionWorker. The worker's DoWork handler forces a "." decimal separator
' before calling ProcessTransaction.
Imports Microsoft.VisualBasic
Imports Microsoft.PointOfService
Imports System
Imports System.IO

Partial Public Class MultiTender
    Inherits System.Windows.Forms.Form

    Private Sub MakeReceipt()
        terminal_screen.WriteSysLog("<PS> Begin MakeReceipt")
        ' qty_width widens or narrows every column to match the configured printer width, which is
        ' only honoured between 40 and 56 characters. For example, a width of 48 gives 6, 40 gives
        ' -2 and 56 gives 14. Any width outside that range leaves 0, which yields the default
        ' 42-character layout.
        Dim qty_width As Integer = 0
        If (ds.Tables("settings").Rows(0).Item("rs232_width") >= 40) And (ds.Tables("settings").Rows(0).Item("rs232_width") <= 56) Then
            qty_width = ds.Tables("settings").Rows(0).Item("rs232_width") - 42
        End If
        ' The StreamWriter(String) constructor creates or overwrites the file, so each call
        ' replaces the previous receipt.
        Dim str_receipt As New StreamWriter(terminal_screen.path & "\Working\receipt.txt")
        ' The Finally block closes the writer even if a setting or row value throws partway
        ' through. Without it the file could stay open for the next sale.
        Try
        str_receipt.WriteLine(ds.Tables("settings").Rows(0).Item("business_name"))
        str_receipt.WriteLine(ds.Tables("settings").Rows(0).Item("business_address"))
        str_receipt.WriteLine(ds.Tables("settings").Rows(0).Item("business_tel"))
        ' Website, email and tax number lines are optional. Empty settings produce no line, so the
        ' header has no blank gaps.
        If String.IsNullOrEmpty(ds.Tables("settings").Rows(0).Item("business_website")) = False Then
            str_receipt.WriteLine(ds.Tables("settings").Rows(0).Item("business_website"))
        End If
        If String.IsNullOrEmpty(ds.Tables("settings").Rows(0).Item("business_email")) = False Then
            str_receipt.WriteLine(ds.Tables("settings").Rows(0).Item("business_email"))
        End If
        str_receipt.WriteLine()
        If String.IsNullOrEmpty(ds.Tables("settings").Rows(0).Item("business_vat")) = False Then
            str_receipt.WriteLine(ds.Tables("settings").Rows(0).Item("tax_label") & " No: " & ds.Tables("settings").Rows(0).Item("business_vat"))
            str_receipt.WriteLine()
        End If
        ' A transaction id of -66 prints a Training label instead of a number. An id of -77 prints
        ' the invoice id held in ThisInvoiceID. Any other value is printed as the transaction id.
        If My.Settings.last_transaction_id = -66 Then
            str_receipt.WriteLine(Now & "   Trans ID: Training")
        ElseIf My.Settings.last_transaction_id = -77 Then
            str_receipt.WriteLine(Now & "   Inv ID: " & ThisInvoiceID)
        Else : str_receipt.WriteLine(Now & "   Trans ID: " & My.Settings.last_transaction_id)
        End If

        str_receipt.WriteLine()
        If account_selected = True Then
            str_receipt.WriteLine("Account Number: " & selected_account.Item("customer_acc_number"))
            ' The account's customer_business flag decides whether the business name or the
            ' person's first name and surname is printed.
            If selected_account.Item("customer_business") Then
                str_receipt.WriteLine("  Account Name: " & selected_account.Item("customer_business_name"))
            Else : str_receipt.WriteLine("  Account Name: " & selected_account.Item("customer_first_name") & " " & selected_account.Item("customer_surname"))
            End If
            str_receipt.WriteLine()
        End If

        ' Each item line is a 6-wide quantity, a left-aligned description lim1 wide and an 8-wide
        ' amount. With qty_width 6 that is 6 + 34 + 8 = 48 characters, matching a width setting of
        ' 48.
        Dim lim1 = 28 + qty_width
        ' An account payment prints one fixed line for the whole txt_total. It skips the itemised
        ' list even when itemised receipts are enabled.
        If terminal_screen.IsAccountPayment = True Then
            str_receipt.WriteLine("{0,6}{1,-" & lim1 & "}{2,8}", "1", " x Payment to account.", String.Format("{0:f}", CType(txt_total.Text, Decimal)))
        Else : If ds.Tables("settings").Rows(0).Item("itemised_receipt") = True Then
                str_receipt.WriteLine()
                ' This first pass prints only rows whose sale_mode is Sale. Returned rows are
                ' printed separately under their own heading further down.
                For i = 0 To terminal_screen.checkout.Rows.Count - 1
                    If terminal_screen.checkout.Rows(i).Item("sale_mode") = "Sale" Then
                        Dim line_desc As String = Nothing
                        ' Descriptions are cut to 26 + qty_width characters so that "x " plus the
                        ' text stays inside the description column. With qty_width 6 that allows
                        ' 32 characters.
                        If terminal_screen.checkout.Rows(i).Item("description").ToString.Length > (26 + qty_width) Then
                            line_desc = terminal_screen.checkout.Rows(i).Item("description").ToString.Substring(0, (26 + qty_width))
                        Else : line_desc = terminal_screen.checkout.Rows(i).Item("description").ToString
                        End If
                        str_receipt.WriteLine("{0,6}{1,-" & lim1 & "}{2,8}", terminal_screen.checkout.Rows(i).Item("quantity") & " ", "x " & line_desc, String.Format("{0:f}", Val(terminal_screen.checkout.Rows(i).Item("line_total"))))
                        ' A discount sub-line is written only when discount_text is not DBNull. A
                        ' line note is written only when line_note is not DBNull. The note line
                        ' leaves the amount column blank.
                        If Not (IsDBNull(terminal_screen.checkout.Rows(i).Item("discount_text"))) Then
                            str_receipt.WriteLine("{0,6}{1,-" & lim1 & "}{2,8}", " ", "  >> " & terminal_screen.checkout.Rows(i).Item("discount_text"), String.Format("{0:f}", Val(terminal_screen.checkout.Rows(i).Item("discount_value"))))
                        End If
                        If Not (IsDBNull(terminal_screen.checkout.Rows(i).Item("line_note"))) Then
                            str_receipt.WriteLine("{0,6}{1,-" & lim1 & "}{2,8}", " ", "  >> " & terminal_screen.checkout.Rows(i).Item("line_note"), "")
                        End If
                    End If
                Next
                ' This scan only checks whether any Return row exists, so the Refunded Items
                ' heading is written only when it will have lines under it.
                Dim refunded_items As Boolean = False
                For Each row As DataRow In terminal_screen.checkout.Rows
                    If row("sale_mode") = "Return" Then
                        refunded_items = True
                    End If
                Next
                If refunded_items = True Then
                    str_receipt.WriteLine()
                    str_receipt.WriteLine("Refunded Items")
                    str_receipt.WriteLine("--------------")
                    For i = 0 To terminal_screen.checkout.Rows.Count - 1
                        If terminal_screen.checkout.Rows(i).Item("sale_mode") = "Return" Then
                            Dim line_desc As String = Nothing
                            If terminal_screen.checkout.Rows(i).Item("description").ToString.Length > (26 + qty_width) Then
                                line_desc = terminal_screen.checkout.Rows(i).Item("description").ToString.Substring(0, (26 + qty_width))
                            Else : line_desc = terminal_screen.checkout.Rows(i).Item("description").ToString
                            End If
                            str_receipt.WriteLine("{0,6}{1,-" & lim1 & "}{2,8}", terminal_screen.checkout.Rows(i).Item("quantity") & " ", "x " & line_desc, String.Format("{0:f}", Val(terminal_screen.checkout.Rows(i).Item("line_total"))))
                            If Not (IsDBNull(terminal_screen.checkout.Rows(i).Item("discount_text"))) Then
                                str_receipt.WriteLine("{0,6}{1,-" & lim1 & "}{2,8}", " ", "  >> " & terminal_screen.checkout.Rows(i).Item("discount_text"), String.Format("{0:f}", Val(terminal_screen.checkout.Rows(i).Item("discount_value"))))
                            End If
                            If Not (IsDBNull(terminal_screen.checkout.Rows(i).Item("line_note"))) Then
                                str_receipt.WriteLine("{0,6}{1,-" & lim1 & "}{2,8}", " ", "  >> " & terminal_screen.checkout.Rows(i).Item("line_note"), "")
                            End If
                        End If
                    Next
                End If
            End If
        End If

        str_receipt.WriteLine()
        ' In the tax-inclusive layout the goods total already contains tax. Tax is at most shown
        ' as an informational line after the change.
        If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then
            Dim lim As Integer
            ' With neither a surcharge nor a discount, the goods total is the final figure, so it
            ' gets the dashed rules above and below. Otherwise the rules are kept for the later
            ' Total line.
            If SurchargeAmount <= 0 And DiscountAmount <= 0 Then
                ' Separators are right-aligned at 42 + qty_width, so the 20 dashes end at the
                ' receipt's right edge. Label lines use 34 + qty_width plus the 8-wide amount to
                ' reach the same edge.
                lim = 42 + qty_width
                str_receipt.WriteLine("{0," & lim & "}", "--------------------")
                lim = 34 + qty_width
                str_receipt.WriteLine("{0," & lim & "}{1,8}", "Total Goods:", String.Format("{0:f}", terminal_screen.trans_total))
                lim = 42 + qty_width
                str_receipt.WriteLine("{0," & lim & "}", "--------------------")
            Else
                lim = 34 + qty_width
                str_receipt.WriteLine("{0," & lim & "}{1,8}", "Total Goods:", String.Format("{0:f}", terminal_screen.trans_total))
            End If
            str_receipt.WriteLine()
            ' The discount is only printed when an account is selected, but it is subtracted here
            ' in every case. For example, a goods total of 100 with a discount of 10 gives 90.
            Dim formatted_total As Decimal = terminal_screen.trans_total - DiscountAmount
            If account_selected = True And DiscountAmount > 0 Then
                lim = 34 + qty_width
                str_receipt.WriteLine("{0," & lim & "}{1,8}", "Discount " & DiscountPercentage & "%:", String.Format("{0:f}", DiscountAmount))
                ' When a surcharge follows, the discounted figure is labelled Sub Total. The ruled
                ' Total is printed only after the surcharge is added.
                If SurchargeAmount > 0 Then
                    str_receipt.WriteLine("{0," & lim & "}{1,8}", "Sub Total:", String.Format("{0:f}", formatted_total))
                Else
                    lim = 42 + qty_width
                    str_receipt.WriteLine("{0," & lim & "}", "--------------------")
                    lim = 34 + qty_width
                    str_receipt.WriteLine("{0," & lim & "}{1,8}", "Total:", String.Format("{0:f}", formatted_total))
                    lim = 42 + qty_width
                    str_receipt.WriteLine("{0," & lim & "}", "--------------------")
                End If
                str_receipt.WriteLine()
            End If

            ' The surcharge is added after the discount. Continuing the example, 90 plus a
            ' surcharge of 2 gives a printed total of 92.
            Dim grand_total_inc_surcharge As Decimal = formatted_total + SurchargeAmount
            If SurchargeAmount > 0 Then
                lim = 34 + qty_width
                str_receipt.WriteLine("{0," & lim & "}{1,8}", "Surcharges:", String.Format("{0:f}", SurchargeAmount))
                lim = 42 + qty_width
                str_receipt.WriteLine("{0," & lim & "}", "--------------------")
                lim = 34 + qty_width
                str_receipt.WriteLine("{0," & lim & "}{1,8}", "Total:", String.Format("{0:f}", grand_total_inc_surcharge))
                lim = 42 + qty_width
                str_receipt.WriteLine("{0," & lim & "}", "--------------------")
                str_receipt.WriteLine()
            End If

            ' Each payment row's label comes from its Text and its amount from SubItems(3). A row
            ' whose Text matches neither a fixed name nor custom_pay_name_1 prints no line.
            For Each item As ListViewItem In lv_payments.Items
                lim = 34 + qty_width
                Select Case item.Text
                    Case "Cash"
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", "Cash:", CType(item.SubItems(3).Text, Decimal))
                    Case "Credit Card"
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", "Credit Card:", CType(item.SubItems(3).Text, Decimal))
                    Case "Debit Card"
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", "Debit Card:", CType(item.SubItems(3).Text, Decimal))
                    Case "Cheque"
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", "Cheque:", CType(item.SubItems(3).Text, Decimal))
                    Case "Account"
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", "On Account:", CType(item.SubItems(3).Text, Decimal))
                    Case "Part-Ex"
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", "Part-Ex:", CType(item.SubItems(3).Text, Decimal))
                    Case ds.Tables("settings").Rows(0).Item("custom_pay_name_1")
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", ds.Tables("settings").Rows(0).Item("custom_pay_name_1") & ":", CType(item.SubItems(3).Text, Decimal))
                End Select
            Next
            lim = 34 + qty_width
            str_receipt.WriteLine()
            ' The change is read back from the txt_change box rather than recalculated, so the
            ' receipt shows exactly what the form displayed.
            str_receipt.WriteLine("{0," & lim & "}{1,8}", "Change:", String.Format("{0:f}", CType(txt_change.Text, Decimal)))
            ' The vat_portion setting adds the tax content of the inclusive total as an extra
            ' line.
            If ds.Tables("settings").Rows(0).Item("vat_portion") = True Then
                str_receipt.WriteLine()
                str_receipt.WriteLine("{0," & lim & "}{1,8}", ds.Tables("settings").Rows(0).Item("tax_label") & ":", String.Format("{0:f}", VatContent))
            End If
        Else
            ' In the tax-exclusive layout the goods total excludes tax. VatContent is added after
            ' any discount.
            Dim lim = 34 + qty_width
            str_receipt.WriteLine("{0," & lim & "}{1,8}", "Total Goods:", String.Format("{0:f}", terminal_screen.trans_total))
            str_receipt.WriteLine()
            Dim formatted_total As Decimal = terminal_screen.trans_total - DiscountAmount
            If account_selected = True And DiscountAmount > 0 Then
                lim = 34 + qty_width
                str_receipt.WriteLine("{0," & lim & "}{1,8}", "Discount " & DiscountPercentage & "%:", String.Format("{0:f}", DiscountAmount))
                str_receipt.WriteLine("{0," & lim & "}{1,8}", "Sub Total:", String.Format("{0:f}", formatted_total))
                str_receipt.WriteLine()
            End If
            ' Example: goods of 100, a discount of 10 and VatContent of 18 give 108. A surcharge
            ' of 2 then makes the final total 110.
            Dim new_total As Decimal = formatted_total + VatContent
            lim = 34 + qty_width
            str_receipt.WriteLine("{0," & lim & "}{1,8}", ds.Tables("settings").Rows(0).Item("tax_label") & ":", String.Format("{0:f}", VatContent))
            If SurchargeAmount > 0 Then
                str_receipt.WriteLine("{0," & lim & "}{1,8}", "Sub Total:", String.Format("{0:f}", new_total))
            Else
                lim = 42 + qty_width
                str_receipt.WriteLine("{0," & lim & "}", "--------------------")
                lim = 34 + qty_width
                str_receipt.WriteLine("{0," & lim & "}{1,8}", "Total:", String.Format("{0:f}", new_total))
                lim = 42 + qty_width
                str_receipt.WriteLine("{0," & lim & "}", "--------------------")
            End If
            str_receipt.WriteLine()
            Dim grand_total_inc_surcharge As Decimal = new_total + SurchargeAmount
            If SurchargeAmount > 0 Then
                lim = 34 + qty_width
                str_receipt.WriteLine("{0," & lim & "}{1,8}", "Surcharges:", String.Format("{0:f}", SurchargeAmount))
                lim = 42 + qty_width
                str_receipt.WriteLine("{0," & lim & "}", "--------------------")
                lim = 34 + qty_width
                str_receipt.WriteLine("{0," & lim & "}{1,8}", "Total:", String.Format("{0:f}", grand_total_inc_surcharge))
                lim = 42 + qty_width
                str_receipt.WriteLine("{0," & lim & "}", "--------------------")
                str_receipt.WriteLine()
            End If

            For Each item As ListViewItem In lv_payments.Items
                lim = 34 + qty_width
                Select Case item.Text
                    Case "Cash"
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", "Cash:", CType(item.SubItems(3).Text, Decimal))
                    Case "Credit Card"
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", "Credit Card:", CType(item.SubItems(3).Text, Decimal))
                    Case "Debit Card"
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", "Debit Card:", CType(item.SubItems(3).Text, Decimal))
                    Case "Cheque"
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", "Cheque:", CType(item.SubItems(3).Text, Decimal))
                    Case "Account"
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", "On Account:", CType(item.SubItems(3).Text, Decimal))
                    Case "Part-Ex"
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", "Part-Ex:", CType(item.SubItems(3).Text, Decimal))
                    Case ds.Tables("settings").Rows(0).Item("custom_pay_name_1")
                        str_receipt.WriteLine("{0," & lim & "}{1,8}", ds.Tables("settings").Rows(0).Item("custom_pay_name_1") & ":", CType(item.SubItems(3).Text, Decimal))
                End Select
            Next
            str_receipt.WriteLine()
            lim = 34 + qty_width
            str_receipt.WriteLine("{0," & lim & "}{1,8}", "Change:", String.Format("{0:f}", CType(txt_change.Text, Decimal)))
        End If


        ' The served-by line is written only when logged_in is above -1. It uses the first row of
        ' selected_user.
        If terminal_screen.logged_in > -1 Then
            str_receipt.WriteLine()
            str_receipt.WriteLine("You were served by " & terminal_screen.selected_user(0).Item("user_display_name"))
        End If
        str_receipt.WriteLine()
        ' The footer setting is written last, after a blank line.
        str_receipt.WriteLine(ds.Tables("settings").Rows(0).Item("receipt_footer"))
        Finally
            str_receipt.Close()
        End Try
    End Sub

    Private Sub btn_confirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_confirm.Click
        terminal_screen.WriteSysLog("<PS> Complete sale button pressed")
        ' Because the worker is still running, repeated clicks are ignored, so one sale cannot be
        ' processed twice.
        If TransactionWorker.IsBusy = True Then Exit Sub          'If the worker is still busy processing then every subsequent button click will be ignored.
        ' The sale is refused when the change is negative, meaning not enough was tendered, or
        ' when no payment has been added at all.
        If txt_change.Text < 0 Or lv_payments.Items.Count <= 0 Then
            MsgBox("Insufficient funds taken for this transaction!  Please check.", MsgBoxStyle.Information)
            Exit Sub
        ElseIf (terminal_screen.lab_mode.Text = "Acc Payment") And account_selected = False Then
            MsgBox("System is in 'Account Payment Mode'. You must first select an account to make credit to.", MsgBoxStyle.Information)
            Exit Sub
        ElseIf IsNothing(lv_payments.FindItemWithText("Cash")) And IsNothing(lv_payments.FindItemWithText("Cheque")) And IsNothing(lv_payments.FindItemWithText("Part-Ex")) And IsNothing(lv_payments.FindItemWithText(ds.Tables("settings").Rows(0).Item("custom_pay_name_1"))) And txt_change.Text > 0 Then

            ' The change must equal CashBackValue exactly. For example, 60 on card for a 50 sale
            ' passes with cashback of 10 but is refused with cashback of 5.
            If CType(txt_change.Text, Decimal) <> CashBackValue Then
                MsgBox("Change value is greater than cashback value!  Please tender exact transaction value.", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        ' The sale is processed off the UI thread. The receipt and confirm logic run through the
        ' DoWork handler below.
        TransactionWorker.RunWorkerAsync()
    End Sub

    Private Sub TransactionWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles TransactionWorker.DoWork
        ' The current culture is cloned because its NumberFormat may be read-only. The writable
        ' copy then has its decimal separator set to ".".
        Dim cultureInfo As System.Globalization.CultureInfo = CType(System.Windows.Forms.Application.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        cultureInfo.NumberFormat.NumberDecimalSeparator = "."
        ' Application.CurrentCulture applies to the calling thread, here the worker thread. Number
        ' conversions inside ProcessTransaction therefore parse and format with "." whatever the
        ' machine's regional settings are.
        System.Windows.Forms.Application.CurrentCulture = cultureInfo
        ProcessTransaction()
    End Sub
End Class
