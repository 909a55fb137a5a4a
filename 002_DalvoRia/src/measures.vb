''' <summary>
''' Edits the extra options of the stock item held in admin_screen.selected_stock(0): half and
''' double prices, maximum units per sale, required age, refund authorisation and text notes. On
''' load, each field is filled from that row, and a value of -1 or a non-numeric value is treated as
''' unset. The checkbox handlers enable or disable the matching boxes. Save writes every field back
''' to the same row, storing -1 for anything blank or non-numeric. It then closes the form and
''' triggers the admin screen's own save.
''' </summary>
Public Class measures

    Private Sub measures_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'work out whether to use retail or price field
        If terminal_screen.ds.Tables("settings").Rows(0).Item("till_vat_inclusive") Then
            txt_price_single.Text = admin_screen.txt_retail.Text
        Else
            txt_price_single.Text = admin_screen.txt_price.Text
        End If

        'UNIT MEASUREMENTS / ALTERNATIVE PRICING

        'set 1/2 pints/measures etc
        If IsNumeric(admin_screen.selected_stock(0).Item("price_half")) Then
            ' This comparison is only reached when the value is numeric, so a DBNull or text value
            ' never gets compared. Any value above -1 counts as a real price.
            If admin_screen.selected_stock(0).Item("price_half") > -1 Then
                ' The "f" format gives two decimals, so 1.5 shows as "1.50".
                txt_price_half.Text = String.Format("{0:f}", admin_screen.selected_stock(0).Item("price_half"))
            Else
                txt_price_half.Clear()
            End If
        Else
            txt_price_half.Clear()
        End If

        'set double measures
        If IsNumeric(admin_screen.selected_stock(0).Item("price_double")) Then
            If admin_screen.selected_stock(0).Item("price_double") > -1 Then
                txt_price_double.Text = String.Format("{0:f}", admin_screen.selected_stock(0).Item("price_double"))
            Else
                txt_price_double.Clear()
            End If
        Else
            txt_price_double.Clear()
        End If

        ' Setting Checked fires check_half_CheckedChanged, which enables the box or clears and
        ' disables it to match.
        If IsNumeric(admin_screen.selected_stock(0).Item("price_half")) AndAlso admin_screen.selected_stock(0).Item("price_half") > -1 Then
            check_half.Checked = True
        Else
            check_half.Checked = False
        End If

        If IsNumeric(admin_screen.selected_stock(0).Item("price_double")) AndAlso admin_screen.selected_stock(0).Item("price_double") > -1 Then
            check_double.Checked = True
        Else
            check_double.Checked = False
        End If

        'set max units per sale
        If IsNumeric(admin_screen.selected_stock(0).Item("max_units_per_sale")) Then
            If admin_screen.selected_stock(0).Item("max_units_per_sale") > -1 Then
                txt_max_units.Text = admin_screen.selected_stock(0).Item("max_units_per_sale")
            Else
                txt_max_units.Clear()
            End If
        Else
            txt_max_units.Clear()
        End If

        'AGE / EXTENDED AUTHS

        'age
        If admin_screen.selected_stock(0).Item("required_age") > -1 Then
            check_age.Checked = True
            txt_age.Text = admin_screen.selected_stock(0).Item("required_age")
        Else
            check_age.Checked = False
            ' An unset age leaves the box at 18, so ticking the checkbox offers 18 as the starting
            ' value.
            txt_age.Text = 18
        End If

        'refunds authorisation
        check_refund_auth.Checked = admin_screen.selected_stock(0).Item("refund_auth")

        'OTHER EXTENDED OPTIONS

        'text notes
        check_text_note.Checked = admin_screen.selected_stock(0).Item("text_note")
    End Sub

    Private Sub check_half_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles check_half.CheckedChanged
        If check_half.Checked = True Then
            txt_price_half.Enabled = True
        Else
            ' Clearing the box means save sees non-numeric text and stores -1, which removes the
            ' half price.
            txt_price_half.Clear()
            txt_price_half.Enabled = False
        End If
    End Sub

    Private Sub check_double_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles check_double.CheckedChanged
        If check_double.Checked = True Then
            txt_price_double.Enabled = True
        Else
            txt_price_double.Clear()
            txt_price_double.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Every value goes back into the same row the form loaded from, so reopening the form shows
    ''' exactly what was saved.
    ''' </summary>
    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click

        'save all data to selected_stock (a reference to the main dataset of stock)

        'save 1/2
        If IsNumeric(txt_price_half.Text) Then
            admin_screen.selected_stock(0).Item("price_half") = txt_price_half.Text
        Else
            admin_screen.selected_stock(0).Item("price_half") = -1
        End If

        'save double
        If IsNumeric(txt_price_double.Text) Then
            admin_screen.selected_stock(0).Item("price_double") = txt_price_double.Text
        Else
            admin_screen.selected_stock(0).Item("price_double") = -1
        End If

        'save max units per sale
        If IsNumeric(txt_max_units.Text) Then
            admin_screen.selected_stock(0).Item("max_units_per_sale") = txt_max_units.Text
        Else
            admin_screen.selected_stock(0).Item("max_units_per_sale") = -1
        End If

        If check_age.Checked = True Then
            'save necessary age
            If IsNumeric(txt_age.Text) = True Then
                ' Int rounds down, so "17.9" is stored as 17.
                admin_screen.selected_stock(0).Item("required_age") = Int(txt_age.Text)
            Else
                admin_screen.selected_stock(0).Item("required_age") = -1
            End If
        Else
            ' An unticked age check always saves -1, even when txt_age still holds a number.
            admin_screen.selected_stock(0).Item("required_age") = -1
        End If

        admin_screen.selected_stock(0).Item("refund_auth") = check_refund_auth.Checked 'set refunds authorised value

        admin_screen.selected_stock(0).Item("text_note") = check_text_note.Checked 'set extended notes authorised value

        Me.Close()
        ' The row is already updated at this point, so the admin screen's save routine sees the
        ' new values.
        admin_screen.btn_save_item.PerformClick()
    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub check_age_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles check_age.CheckedChanged
        If check_age.Checked = True Then
            txt_age.Enabled = True
        Else
            ' Disabling keeps the typed age, and save ignores it while the box is unticked.
            txt_age.Enabled = False
        End If
    End Sub
End Class
