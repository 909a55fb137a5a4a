' Rebuilds the till's on-screen basket from the checkout DataTable, prices each line against the
' stock table and recomputes every running total from zero. Rows are first reordered so that
' ungrouped lines come first and, in each promotion group with several lines, the cheapest line
' comes last. Promotion counts then carry from line to line through a dictionary keyed by group.
' Each row has its quantity sign and its promotion and manual discounts written back into it
' before item, discount and note lines are added to ListView1. Finally the totals, VAT figure,
' customer display and discount button are refreshed.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.Text.RegularExpressions

Partial Public Class terminal_screen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every total, the VAT table and the list are reset first, so each call rebuilds from scratch
    ''' instead of adding to earlier results.
    ''' </summary>
    Public Sub populate_list()
        ListView1.Items.Clear()
        trans_vat = 0
        trans_nonvat = 0
        trans_total = 0
        trans_cost = 0
        trans_vat_content = 0
        vat_table.Clear()

        ' The notes editor sits inside ListView1's own controls, so it is taken out before the
        ' rows beneath it are replaced.
        If ListView1.Controls.Contains(NotesBox) = True Then
            ListView1.Controls.Remove(NotesBox)
            ListView1.Controls.Remove(NotesBoxLabel)
        End If
        ' Entry fields are cleared only when the basket is empty, so a partly keyed item survives
        ' a rebuild of a non-empty basket.
        If checkout.Rows.Count = 0 Then
            txt_code.Clear()
            txt_price.Clear()
            txt_description.Clear()
            txt_quantity.Clear()
        End If
        ' Carry-over per operative promotion group: units not yet used by a multibuy, passed from
        ' one line to the next line of the same group. For returns the values can be negative,
        ' because VB Mod keeps the sign of the dividend.
        Dim active_mm_promotions As New Dictionary(Of Integer, Integer)
        ' SteelBlue is only a starting value: the first row becomes RoyalBlue for a sale or
        ' IndianRed for a return, and later rows alternate with SteelBlue or Firebrick.
        Dim current_back_color As Color = Color.SteelBlue

        ' Groups that have more than one line, in the order they are first met.
        Dim measured_multibuy_promos As New List(Of Integer)
        Dim current_promo_line As Integer = 0


        ' Clone copies only the schema. Rows with promo_group -1 (in no promotion) are imported
        ' first.
        Dim ordered_checkout As DataTable = checkout.Clone
        For Each dr As DataRow In checkout.Rows
            If dr("promo_group") = -1 Then
                ordered_checkout.ImportRow(dr)
            End If
        Next

        ' A row keeps lowest_priced True only if its retail is strictly below every other row in
        ' its group, because the first other row priced the same or lower clears the flag and
        ' stops the search. A row alone in its group leaves pmp True and is imported here, after
        ' the ungrouped rows.
        For Each mm_promo_line As DataRow In checkout.Rows
            If mm_promo_line("promo_group") <> -1 Then
                Dim pmp As Boolean = True
                For Each search_mm_promo_line As DataRow In checkout.Rows
                    If search_mm_promo_line("promo_group") = mm_promo_line("promo_group") And search_mm_promo_line("id") <> mm_promo_line("id") Then
                        pmp = False
                        If measured_multibuy_promos.Contains(mm_promo_line("promo_group")) = False Then
                            measured_multibuy_promos.Add(mm_promo_line("promo_group"))
                        End If
                        If mm_promo_line("retail") < search_mm_promo_line("retail") Then
                            mm_promo_line("lowest_priced") = True
                        Else
                            mm_promo_line("lowest_priced") = False
                            Exit For
                        End If
                    End If
                Next
                If pmp = True Then
                    ordered_checkout.ImportRow(mm_promo_line)
                End If
            End If
        Next

        ' Each multi-line group is appended with its other rows in basket order and the
        ' lowest-priced row last, because the multibuy rules below charge a completed bundle at
        ' the retail of whichever line completes it.
        For Each li As Integer In measured_multibuy_promos
            Dim t_row As DataRow = ordered_checkout.NewRow
            For Each orr As DataRow In checkout.Rows
                If orr("promo_group") = li Then
                    If orr("lowest_priced") = False Then
                        ordered_checkout.ImportRow(orr)
                    Else
                        t_row = orr
                    End If
                End If
            Next
            ordered_checkout.ImportRow(t_row)
        Next

        ' From here checkout refers to the reordered copy, so the row edits below are made in it.
        checkout = ordered_checkout


        For Each lar As DataRow In checkout.Rows
            ' Stock rows are looked up by item code. Pricing further down runs only when exactly
            ' one stock row matches.
            selected_stock = ds.Tables("stock").Select("item_id ='" & lar("code") & "'")

            Dim item As New ListViewItem

            ' Rows of a group are contiguous after reordering, so a green DIVIDER row is added
            ' once as each new group starts. Its label uses the promotion type of that group's
            ' first stock item.
            If lar("promo_group") <> -1 And lar("promo_group") <> current_promo_line Then
                Dim item2 As New ListViewItem
                item2.ForeColor = Color.LightGreen
                item2.Text = "Promotion group (" & selected_stock(0)("item_promo_type") & ")"
                item2.Tag = "DIVIDER"

                ListView1.Items.Add(item2)

                current_promo_line = lar("promo_group")
            End If

            ' The quantity sign is forced from sale_mode, so returns are always negative and every
            ' later calculation relies on that sign.
            If lar("sale_mode") = "Return" Then
                lar("quantity") = -Math.Abs(lar("quantity"))
            Else
                lar("quantity") = Math.Abs(lar("quantity"))
            End If

            ' When ALLOW_ZERO_LEVEL_SALES is false, the quantity is capped at the stock level, and
            ' a level of -1 is exempt. If the cap reaches zero, the row is deleted and the whole
            ' rebuild restarts in a recursive call that does the remaining work.
            If IsNothing(ExtendedConfig) = False Then
                If IsNothing(ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("ALLOW_ZERO_LEVEL_SALES")) = False Then
                    If Not CBool(ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("ALLOW_ZERO_LEVEL_SALES").InnerText) Then
                        Dim level As Decimal = ds.Tables("stock").Select("item_id='" & lar("code") & "'")(0)("item_stock_level")
                        If level - lar("quantity") < 0 And level <> -1 Then
                            lar("quantity") = level
                            MsgBox("Stock item " & lar("code") & " only has stock of " & level & ". Only this quantity can be sold.", MsgBoxStyle.Information)
                            If lar("quantity") = 0 Then
                                lar.Delete()
                                populate_list()
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If


            item.SubItems.Add(lar("quantity"))

            Dim retail As Decimal = lar("retail")
            ' Nothing is stored as DBNull. The IsDBNull checks below use this to tell whether any
            ' discount applied.
            lar("discount_text") = Nothing
            lar("discount_value") = 0

            If current_back_color = Color.SteelBlue Or current_back_color = Color.Firebrick Then
                If lar("sale_mode") = "Return" Then
                    current_back_color = Color.IndianRed
                Else
                    current_back_color = Color.RoyalBlue
                End If
            ElseIf current_back_color = Color.RoyalBlue Or current_back_color = Color.IndianRed Then
                If lar("sale_mode") = "Return" Then
                    current_back_color = Color.Firebrick
                Else
                    current_back_color = Color.SteelBlue
                End If
            End If

            ' price stays 0 when the stock lookup does not find exactly one row.
            Dim price As Decimal

            If selected_stock.Length = 1 Then
                ' Returns in a group are tracked under group + 100, so their carry-over never
                ' mixes with sales of the same group. For example, returns in group 3 use key 103.
                Dim operative_promo_group As Integer
                If lar("quantity") < 0 And lar("promo_group") <> -1 Then
                    operative_promo_group = lar("promo_group") + 100
                Else
                    operative_promo_group = lar("promo_group")
                End If
                ' Example: retail 10.00, quantity 2 and a 15 percent discount give -3.00. Discount
                ' values are stored as two-decimal strings and converted back implicitly when used
                ' in sums.
                If selected_stock(0)("item_promo_type") = "Fixed %" Then
                    lar("discount_text") = "Discount (" & selected_stock(0)("item_promo_discount") & "% Off)"
                    lar("discount_value") = String.Format("{0:f}", (-(retail * lar("quantity")) * (selected_stock(0)("item_promo_discount") / 100)))

                ElseIf selected_stock(0)("item_promo_type") = "Two For One" Then

                    ' Each full pair on the line gives one free unit. An odd unit pairs with an
                    ' odd unit carried from an earlier line of the group, or else becomes the
                    ' carry. Example: lines at 5.00 and 3.00, one each. The first line opens a
                    ' carry of 1, and the second completes the pair and takes -3.00, labelled
                    ' Multi-buy.
                    Dim portable_multibuy As Integer = 0
                    If operative_promo_group <> -1 Then
                        If active_mm_promotions.ContainsKey(operative_promo_group) = True Then
                            portable_multibuy = active_mm_promotions(operative_promo_group)
                        End If
                    End If

                    Dim multibuys_total As Integer = Fix(lar("quantity") / 2)
                    If Math.Abs(lar("quantity")) Mod 2 = 1 Then
                        multibuys_total += portable_multibuy
                        active_mm_promotions.Remove(operative_promo_group)
                    End If

                    If operative_promo_group <> -1 And portable_multibuy = 0 And Math.Abs(lar("quantity")) Mod 2 = 1 Then
                        active_mm_promotions.Add(operative_promo_group, lar("quantity") Mod 2)
                    End If

                    If multibuys_total <> 0 Then
                        lar("discount_value") = String.Format("{0:f}", (-multibuys_total * retail))
                        If Math.Abs(lar("quantity")) Mod 2 = 1 And portable_multibuy > 0 Then
                            lar("discount_text") = "Multi-buy (2 For 1)"
                        Else
                            lar("discount_text") = "Discount (2 For 1)"
                        End If
                    End If
                ElseIf selected_stock(0)("item_promo_type") = "Three For Two" Then

                    ' Example: with no carry, quantity 2 at 4.00 stores a carry of 2 and gets no
                    ' discount. A next line of 1 at 3.00 makes 3, which gives one free unit at
                    ' -3.00, labelled Multi-buy, and removes the carry. A line that is an exact
                    ' multiple of 3 leaves an existing carry untouched.
                    Dim multibuys_total As Integer = Fix(lar("quantity") / 3)

                    If operative_promo_group <> -1 And active_mm_promotions.ContainsKey(operative_promo_group) = True Then
                        If Math.Abs(lar("quantity")) Mod 3 <> 0 Then
                            If lar("quantity") + active_mm_promotions(operative_promo_group) >= 3 Or lar("quantity") + active_mm_promotions(operative_promo_group) <= -3 Then
                                multibuys_total = Fix((lar("quantity") + active_mm_promotions(operative_promo_group)) / 3)
                                If multibuys_total <> 0 Then
                                    lar("discount_text") = "Multi-buy (3 For 2)"
                                End If
                                If (lar("quantity") + active_mm_promotions(operative_promo_group)) Mod 3 = 0 Then
                                    active_mm_promotions.Remove(operative_promo_group)
                                Else
                                    active_mm_promotions(operative_promo_group) = (lar("quantity") + active_mm_promotions(operative_promo_group)) Mod 3
                                End If
                            Else
                                active_mm_promotions(operative_promo_group) += lar("quantity")
                            End If
                        Else
                            lar("discount_text") = "Discount (3 For 2)"
                        End If
                    Else
                        If operative_promo_group <> -1 Then
                            If Math.Abs(lar("quantity")) Mod 3 <> 0 Then
                                active_mm_promotions.Add(operative_promo_group, lar("quantity") Mod 3)
                            End If
                        End If
                        If multibuys_total <> 0 Then
                            lar("discount_text") = "Discount (3 For 2)"
                        End If
                    End If

                    ' This is written even when no bundle formed, which stores 0.00.
                    lar("discount_value") = String.Format("{0:f}", (-multibuys_total * retail))
                ElseIf selected_stock(0)("item_promo_type") = "Quantity Discount" Then
                    ' The threshold is tested against the summed quantity of this line and every
                    ' other row in the same operative group, but the percentage applies only to
                    ' this line. Example: with a threshold of 5 and 10 percent off, lines of 3 and
                    ' 2 each see 5, so each line gets 10 percent off its own value.
                    Dim running_total As Decimal = lar("quantity")
                    If operative_promo_group <> -1 Then
                        For Each t_row As DataRow In checkout.Rows
                            Dim t_o_g As Integer
                            If t_row("quantity") < 0 Then
                                t_o_g = t_row("promo_group") + 100
                            Else
                                t_o_g = t_row("promo_group")
                            End If
                            If t_o_g = operative_promo_group And t_row("id") <> lar("id") Then
                                running_total += t_row("quantity")
                            End If
                        Next
                    End If
                    If Math.Abs(running_total) >= selected_stock(0)("item_promo_quantity") Then
                        lar("discount_value") = String.Format("{0:f}", (-(retail * lar("quantity")) * (selected_stock(0)("item_promo_discount") / 100)))
                        lar("discount_text") = "Discount (" & selected_stock(0)("item_promo_discount") & "% Off)"
                    End If
                ElseIf selected_stock(0)("item_promo_type") = "Fixed Price Quantity" Then
                    ' Here item_promo_quantity (N) units sell for item_promo_discount (P), and
                    ' frequency counts the units that fall in whole bundles on this line. Example:
                    ' N 3, P 5.00, retail 2.00 and quantity 7 give a frequency of 6. The full
                    ' price is 14.00 and the bundle price is 2.00 + 2×5.00 = 12.00, so the
                    ' discount is -2.00. For a return the sign flips, so the discount shrinks the
                    ' refund.
                    Dim frequency As Integer = Math.Abs(Fix(lar("quantity") / selected_stock(0)("item_promo_quantity")) * (selected_stock(0)("item_promo_quantity")))
                    If frequency <> 0 Then
                        lar("discount_text") = "Discount (" & selected_stock(0)("item_promo_quantity") & " For " & String.Format("{0:f}", selected_stock(0)("item_promo_discount")) & ")"
                        lar("discount_value") = String.Format("{0:f}", -(((lar("quantity") * retail) - (((lar("quantity") - frequency) * retail) + (((frequency / selected_stock(0)("item_promo_quantity")) * selected_stock(0)("item_promo_discount")))))))
                        If lar("quantity") < 0 Then
                            lar("discount_value") = String.Format("{0:f}", -lar("discount_value"))
                        End If
                    End If
                    ' Units outside whole bundles are added to the group's carry. Once the carry
                    ' reaches N, this line takes one cross-line bundle discount of N×retail − P at
                    ' its own retail, plus its own bundle savings, and N units leave the carry.
                    ' Example: N 3, P 5.00, lines of 2 and then 1 at 2.00. The second line brings
                    ' the carry to 3 and gets -1.00.
                    If operative_promo_group <> -1 Then
                        If active_mm_promotions.ContainsKey(operative_promo_group) = True Then
                            active_mm_promotions(operative_promo_group) += Math.Abs(lar("quantity")) - frequency
                        Else
                            active_mm_promotions.Add(operative_promo_group, Math.Abs(lar("quantity")) - frequency)
                        End If
                        If active_mm_promotions.ContainsKey(operative_promo_group) = True Then
                            If Math.Abs(active_mm_promotions(operative_promo_group)) >= selected_stock(0)("item_promo_quantity") Then
                                lar("discount_text") = "Multibuy (" & selected_stock(0)("item_promo_quantity") & " For " & String.Format("{0:f}", selected_stock(0)("item_promo_discount")) & ")"
                                lar("discount_value") = String.Format("{0:f}", -((selected_stock(0)("item_promo_quantity") * retail) - selected_stock(0)("item_promo_discount")))
                                If frequency <> 0 Then
                                    lar("discount_value") = String.Format("{0:f}", (lar("discount_value") - (((Math.Abs(frequency) * retail)) - (((Math.Abs(frequency) / selected_stock(0)("item_promo_quantity")) * selected_stock(0)("item_promo_discount"))))))
                                End If
                                If lar("quantity") < 0 Then
                                    lar("discount_value") = String.Format("{0:f}", -lar("discount_value"))
                                End If
                                If active_mm_promotions(operative_promo_group) - selected_stock(0)("item_promo_quantity") = 0 Then
                                    active_mm_promotions.Remove(operative_promo_group)
                                Else
                                    active_mm_promotions(operative_promo_group) -= selected_stock(0)("item_promo_quantity")
                                End If
                            End If
                        End If
                    End If
                End If


                ' price is the gross line value before any discount, and line_total stores the
                ' same gross figure.
                price = retail * lar("quantity")

                ' A manual line discount takes precedence over the global one, and either
                ' percentage applies to the value after the promotion. Example: price 20.00 with a
                ' promotion of -2.00 and a 10 percent line discount gives -2.00 - 1.80 = -3.80.
                If lar("line_discount") > 0 Then
                    If IsDBNull(lar("discount_text")) Then
                        lar("discount_text") = "Discount (" & lar("line_discount") & "% Off)"
                    Else
                        lar("discount_text") = lar("discount_text") & " (" & lar("line_discount") & "% Off)"
                    End If
                    lar("discount_value") = String.Format("{0:f}", (lar("discount_value") - ((price + lar("discount_value")) * (lar("line_discount") / 100))))
                ElseIf ds.Tables("settings").Rows(0).Item("long_discounts_enable") = True And global_discount > 0 Then
                    If IsDBNull(lar("discount_text")) Then
                        lar("discount_text") = "Discount (" & global_discount & "% Off)"
                    Else
                        lar("discount_text") = lar("discount_text") & " (" & global_discount & "% Off)"
                    End If
                    lar("discount_value") = String.Format("{0:f}", (lar("discount_value") - ((price + lar("discount_value")) * (global_discount / 100))))
                End If

                lar("line_total") = price

                item.Text = lar("description")
            End If

            ' A negative retail is shown as *** and the row id is recorded in UnassignedPriceID.
            If retail >= 0 Then
                item.SubItems.Add(String.Format("{0:f}", retail))
            Else
                item.SubItems.Add("***")
                UnassignedPriceID = lar("id")
            End If

            ' And binds tighter than Or, so the price shows only when its sign agrees with the
            ' quantity. A zero quantity shows ***.
            If price >= 0 And lar("quantity") > 0 Or (price < 0 And lar("quantity") < 0) Then
                item.SubItems.Add(String.Format("{0:f}", price))
            Else
                item.SubItems.Add("***")
            End If
            item.BackColor = current_back_color
            ' Item rows carry the checkout id as Tag. The divider, discount and note rows carry
            ' the fixed tags DIVIDER, DISCOUNT_LINE and NOTE_LINE, which tell them apart from item
            ' rows.
            item.Tag = lar("id").ToString


            ListView1.Items.Add(item)

            ' Discount and note rows take the item's colour, so they read as part of its stripe.
            ' The discount row puts its value in the price column.
            If IsDBNull(lar("discount_text")) = False Then
                Dim item_disc As New ListViewItem
                item_disc.BackColor = current_back_color
                item_disc.Text = ">> " & lar("discount_text")
                item_disc.SubItems.Add("")
                item_disc.SubItems.Add("")
                item_disc.SubItems.Add(lar("discount_value"))
                item_disc.Tag = "DISCOUNT_LINE"
                ListView1.Items.Add(item_disc)
            End If

            If IsDBNull(lar("line_note")) = False Then
                Dim item_note As New ListViewItem
                item_note.BackColor = current_back_color
                item_note.Text = ">> " & lar("line_note")
                item_note.SubItems.Add("")
                item_note.SubItems.Add("")
                item_note.SubItems.Add("")
                item_note.Tag = "NOTE_LINE"
                ListView1.Items.Add(item_note)
            End If


            ' A cost of -1 is left out of the cost total. measure scales the unit cost.
            If lar("cost") <> -1 Then
                trans_cost += (lar("quantity") * lar("cost")) * lar("measure")
            End If
            ' Each bucket adds the line's value net of its discount. trans_total is updated on
            ' every row, so it always matches the rows processed so far.
            If lar("vat_rate") = 0 Then
                trans_nonvat = (trans_nonvat + price) + lar("discount_value")
            Else
                trans_vat = (trans_vat + price) + lar("discount_value")
            End If

            trans_total = trans_vat + trans_nonvat


            ' vat_table keeps the net value per VAT rate. trans_vat_content is recomputed over the
            ' whole table after every row, so after the last row it covers the basket. Inclusive
            ' example: 12.00 at rate 20 gives 12.00 - 10.00 = 2.00. Exclusive example: 10.00 at
            ' rate 20 gives 2.00 on top.
            If vat_table.ContainsKey(lar("vat_rate")) Then
                vat_table(lar("vat_rate")) = vat_table(lar("vat_rate")) + price + lar("discount_value")
            Else
                vat_table.Add(lar("vat_rate"), price + lar("discount_value"))
            End If

            Dim kvp As New KeyValuePair(Of Decimal, Decimal)
            trans_vat_content = 0
            For Each kvp In vat_table
                If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then
                    trans_vat_content += ((kvp.Value - (kvp.Value / (1 + (kvp.Key * 0.01))))) * 100 / 100
                Else
                    trans_vat_content += ((kvp.Value * (1 + (kvp.Key / 100))) - kvp.Value) * 100 / 100
                End If
            Next

        Next

        ' Currency formatting follows the current culture. With VAT-inclusive prices the small
        ' total shows the amount without VAT, and otherwise the amount with VAT added.
        txt_total.Text = String.Format("{0:c}", trans_total)

        If ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then
            txt_total_small.Text = String.Format("{0:c}", trans_total - trans_vat_content)
        Else
            txt_total_small.Text = String.Format("{0:c}", trans_total + trans_vat_content)
        End If
        ' The rebuilt list has no selected row, so the amend buttons stay disabled until a row is
        ' picked again.
        btn_amend_quantity.Enabled = False
        btn_amend_price.Enabled = False

        ' An empty basket turns timer_display on. Otherwise the row whose id is VFDCheckoutItemID
        ' is shown only when exactly one row matches and its retail is not -1. SelectedCheckoutRow
        ' is set just before write_display and cleared afterwards.
        If ds.Tables("settings").Rows(0).Item("display_enable") = True Then
            If checkout.Rows.Count = 0 Then
                timer_display.Enabled = True
            Else
                If checkout.Select("id=" & VFDCheckoutItemID).Length() = 1 Then
                    SelectedCheckoutRow = checkout.Select("id=" & VFDCheckoutItemID)(0)
                    If IsNothing(SelectedCheckoutRow) = False Then
                        If SelectedCheckoutRow("retail") <> -1 Then
                            display_mode = "Item"
                            write_display()
                        End If
                    End If
                End If
                SelectedCheckoutRow = Nothing
            End If
        End If
        ' The button label follows whether a global discount is currently in effect.
        If global_discount > 0 Then
            btn_discount.Text = "Cancel Global Discount"
        Else
            btn_discount.Text = "Apply Global Discount"
        End If

    End Sub

End Class
