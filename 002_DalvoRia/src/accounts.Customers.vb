' Maintains customer accounts. On load it reads the settings database, points the shared
' connection at the customer database (on the local disk or on a server, depending on terminal
' mode), fills two list views with business and individual customers, and applies the print
' margins. Picking a business row stores the matching rows in selected_customer, which the detail
' fill and delete both read, while the combo_event flag makes the handler skip changes it causes
' itself. New assigns the next free account number, and delete removes the customer and their
' account entries, then reloads both lists. When the owner is MultiTender, exit hands the account
' number back.
Imports System.Data
Imports System.Data.OleDb

Partial Public Class accounts
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' load_data must run before the two populate calls, because it is what points con at the
    ''' customer database.
    ''' </summary>
    Private Sub accounts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WindowState = FormWindowState.Maximized

        load_data()
        populate_businesses()
        populate_individuals()

        ' Both print documents share the same margins from user settings; Convert.ToInt32 throws
        ' if a setting is not numeric.
        invoice_document.DefaultPageSettings.Margins.Left = Convert.ToInt32(My.Settings.accounts_margin_left)
        invoice_document.DefaultPageSettings.Margins.Right = Convert.ToInt32(My.Settings.accounts_margin_right)
        invoice_document.DefaultPageSettings.Margins.Top = Convert.ToInt32(My.Settings.accounts_margin_top)
        invoice_document.DefaultPageSettings.Margins.Bottom = Convert.ToInt32(My.Settings.account_margin_bottom)

        statement_document.DefaultPageSettings.Margins.Left = Convert.ToInt32(My.Settings.accounts_margin_left)
        statement_document.DefaultPageSettings.Margins.Right = Convert.ToInt32(My.Settings.accounts_margin_right)
        statement_document.DefaultPageSettings.Margins.Top = Convert.ToInt32(My.Settings.accounts_margin_top)
        statement_document.DefaultPageSettings.Margins.Bottom = Convert.ToInt32(My.Settings.account_margin_bottom)

        ' When opened from MultiTender the form becomes an account picker, so saving is hidden.
        If IsNothing(Owner) = False Then
            If Owner.Name = "MultiTender" Then
                btn_exit.Text = "Exit and select account"
                btn_save.Visible = False
                sep_save.Visible = False
            End If
        End If
        ' Reads tax_label from the settings table that load_data filled, so a label of "VAT" gives
        ' "VAT inclusive.".
        check_at_cost_plus_vat.Text = ds.Tables("settings").Rows(0)("tax_label") & " inclusive."
    End Sub

    Private Sub load_data()
        ' con first points at settings.mdb; the settings Fill has to happen before the connection
        ' string is replaced below.
        con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\settings.mdb"

        sql = "SELECT * FROM settings"

        da_settings = New OleDbDataAdapter(sql, con)

        da_settings.Fill(ds, "settings")

        ' The mode test reads terminal_screen's settings, not this form's; mode 1 builds a server
        ' path from server_ip.
        If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & terminal_screen.ds.Tables("settings").Rows(0)("server_ip") & "/Database/epos-db.mdb"
        Else
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\epos-db.mdb"

        End If
    End Sub

    Private Sub populate_businesses()
        ' business_sort_string is appended as is after the WHERE clause, so it controls the list
        ' order.
        sql = "SELECT * FROM customers WHERE customer_business = TRUE " & business_sort_string

        da_business_customers = New OleDbDataAdapter(sql, con)

        ' Emptying the table first stops a reload, such as the one after a delete, from adding the
        ' same rows again.
        If ds.Tables.Contains("business_customers") Then
            ds.Tables("business_customers").Rows.Clear()
        End If

        da_business_customers.Fill(ds, "business_customers")

        lv_business.Items.Clear()

        Dim lvi As ListViewItem

        For i = 0 To ds.Tables("business_customers").Rows.Count - 1
            lvi = New ListViewItem
            ' The first column holds the account number, which the selection handler uses to find
            ' the row.
            lvi.Text = ds.Tables("business_customers").Rows(i)("customer_acc_number")
            lvi.SubItems.Add(ds.Tables("business_customers").Rows(i)("customer_business_name"))

            lv_business.Items.Add(lvi)
        Next
    End Sub

    Private Sub populate_individuals()
        sql = "SELECT * FROM customers WHERE customer_business = FALSE " & individual_sort_string

        da_individuals = New OleDbDataAdapter(sql, con)

        If ds.Tables.Contains("individuals") Then
            ds.Tables("individuals").Rows.Clear()
        End If

        da_individuals.Fill(ds, "individuals")

        lv_individual.Items.Clear()

        Dim lvi As ListViewItem

        For i = 0 To ds.Tables("individuals").Rows.Count - 1
            lvi = New ListViewItem
            lvi.Text = ds.Tables("individuals").Rows(i)("customer_acc_number")
            ' Individuals show surname, then first name.
            lvi.SubItems.Add(ds.Tables("individuals").Rows(i)("customer_surname"))
            lvi.SubItems.Add(ds.Tables("individuals").Rows(i)("customer_first_name"))

            lv_individual.Items.Add(lvi)
        Next
    End Sub

    Private Sub rb_individual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_individual.CheckedChanged
        ' Only individuals have a first name; switching to business clears it and relabels the
        ' name box.
        If rb_individual.Checked Then
            txt_first_name.Enabled = True
            lab_name.Text = "Surname:"
        Else
            txt_first_name.Enabled = False
            txt_first_name.Clear()
            lab_name.Text = "Company:"
        End If
    End Sub

    Private Sub populate_details()
        Try
            ' selected_customer comes from DataTable.Select, and only its first row is used.
            If selected_customer(0)("customer_business") = True Then
                rb_business.Checked = True
                txt_name.Text = selected_customer(0)("customer_business_name")
                txt_first_name.Clear()
            Else
                rb_individual.Checked = True
                txt_first_name.Text = selected_customer(0)("customer_first_name")
                txt_name.Text = selected_customer(0)("customer_surname")
            End If

            txt_acc_no.Text = selected_customer(0)("customer_acc_number")
            txt_address.Text = selected_customer(0)("customer_address")
            txt_telephone.Text = selected_customer(0)("customer_telephone")
            txt_mobile.Text = selected_customer(0)("customer_mobile")
            txt_email.Text = selected_customer(0)("customer_email")
            txt_comments.Text = selected_customer(0)("customer_comments")
            ' Val then {0:f} gives two decimals, e.g. 50 becomes "50.00"; non-numeric text becomes
            ' "0.00".
            txt_limit.Text = String.Format("{0:f}", Val(selected_customer(0)("customer_credit_limit")))
            txt_prefix.Text = selected_customer(0)("customer_invoice_prefix")
            check_blocked.Checked = selected_customer(0)("customer_blocked")
            txt_discount.Text = selected_customer(0)("customer_discount")
            txt_break.Text = String.Format("{0:f}", Val(selected_customer(0)("customer_discount_break")))
            ' charge_type 0 sets neither box, 1 sets at cost only, and 2 sets at cost plus tax
            ' inclusive.
            If selected_customer(0)("charge_type") > 0 Then
                check_at_cost.Checked = True
                If selected_customer(0)("charge_type") = 2 Then
                    check_at_cost_plus_vat.Checked = True
                Else
                    check_at_cost_plus_vat.Checked = False
                End If
            Else
                check_at_cost.Checked = False
                check_at_cost_plus_vat.Checked = False
            End If

            ' An existing customer's account number cannot be edited.
            txt_acc_no.ReadOnly = True

        Catch ex As Exception
            ' Any failing field, such as a null column, stops the fill part way, so fields after
            ' it keep their old text.
            MsgBox("An error occured whilst reading this customer's record" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub lv_business_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_business.SelectedIndexChanged
        ' combo_event is False while the code itself changes a selection, so those events are
        ' ignored.
        If combo_event = False Then
            Exit Sub
        End If
        If lv_business.SelectedItems.Count > 0 Then
            ' The filter joins the row text as a number, e.g. "customer_acc_number =104".
            selected_customer = ds.Tables("business_customers").Select("customer_acc_number =" & lv_business.SelectedItems(0).Text)
            populate_details()
            populate_transinfo()
            btn_delete.Enabled = True
            ' The flag is lowered while the other list's selection is cleared, so any handler that
            ' checks it ignores that change.
            combo_event = False
            lv_individual.SelectedItems.Clear()
            combo_event = True
            MenuStrip1.Enabled = True
        Else
            ' An empty selection, which also occurs briefly while the selection moves, resets the
            ' form and disables delete.
            selected_customer = Nothing
            MenuStrip1.Enabled = False
            btn_delete.Enabled = False
            clear_form()
        End If

    End Sub

    Private Sub btn_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exit.Click
        If IsNothing(Owner) = False Then
            If Owner.Name = "MultiTender" Then
                MultiTender.txt_acc_id.Text = txt_acc_no.Text
            End If
        End If
        ' The account number must be copied to MultiTender before the form closes.
        Close()
        ' Dispose follows Close, so the instance cannot be shown again.
        Dispose()
    End Sub

    Private Sub btn_new_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_new.Click
        clear_form()

        'find highest account number and add 1 for new customer
        Dim my_highest As Integer = 0
        ' Account numbers are shared by both tables, so both are scanned; highs of 104 and 210
        ' give 211, and empty tables give 1.
        For Each acc As DataRow In ds.Tables("business_customers").Rows
            If acc("customer_acc_number") > my_highest Then
                my_highest = acc("customer_acc_number")
            End If
        Next

        For Each acc As DataRow In ds.Tables("individuals").Rows
            If acc("customer_acc_number") > my_highest Then
                my_highest = acc("customer_acc_number")
            End If
        Next

        txt_acc_no.Text = my_highest + 1
        txt_limit.Text = 0
        txt_discount.Text = 0
        txt_break.Text = 0

        ' Drops the old selection so nothing refers to the previous customer.
        selected_customer = Nothing
        btn_save.Visible = True
        sep_save.Visible = True

        If rb_business.Checked Then
            txt_name.Focus()
        Else
            txt_first_name.Focus()
        End If
    End Sub

    Private Sub btn_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_delete.Click
        If MsgBox("Deleting this customer's account will erase all account information!" _
                  & vbNewLine & vbNewLine & "Are you sure you wish to delete all account information for customer Acc No: " _
                  & txt_acc_no.Text, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then


            ' Relies on selected_customer still holding the row; delete is enabled only after a
            ' business row is picked.
            If selected_customer(0)("customer_business") = True Then
                '	delete relevant customer record, account history entries and credit/debit entries
                'update business_customers table
                Try
                    ' The command builder writes the DELETE command that Update runs; this needs a
                    ' primary key in the selected columns.
                    Dim cb As New OleDbCommandBuilder(da_business_customers)
                    selected_customer(0).Delete()
                    da_business_customers.Update(ds, "business_customers")
                Catch ex As Exception
                    MsgBox("An error occurred during the removal of the customer record!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                    ' If the customer delete fails, the account entries are left untouched.
                    Exit Sub
                End Try
            Else
                'update individuals table
                Try
                    Dim cb As New OleDbCommandBuilder(da_individuals)
                    selected_customer(0).Delete()
                    da_individuals.Update(ds, "individuals")
                Catch ex As Exception
                    MsgBox("An error occurred during the removal of the customer record!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                    Exit Sub
                End Try
            End If

            'delete from accounts table all entries relating to deleted customer
            Try
                Dim cb As New OleDbCommandBuilder(da_accounts)
                ' Compares each entry with the account number text box; Delete on a loaded row
                ' only marks it, so the loop can go on and Update then sends the deletes.
                For Each entry As DataRow In ds.Tables("accounts").Rows
                    If entry("customer_acc_number") = txt_acc_no.Text Then
                        entry.Delete()
                    End If
                Next
                da_accounts.Update(ds, "accounts")
            Catch ex As Exception
                MsgBox("An error occurred during the removal of the customer account entries!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            ' Reload both lists so the deleted customer disappears from view.
            populate_businesses()
            populate_individuals()
            clear_form()

        End If
    End Sub

End Class
