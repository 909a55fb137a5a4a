' Saves customer account details from the form into either the business_customers or individuals
' table of the shared DataSet ds, and shows a selected individual's transaction history. Selecting
' a row in lv_individual sets selected_customer, fills the form and loads that account's rows from
' the accounts table. btn_save then overwrites that row if selected_customer is set, or inserts a
' new row if it is Nothing. Each write goes through the table's data adapter with an
' OleDbCommandBuilder. After a save the lists are reloaded and the form is cleared, unless the
' form was opened from MultiTender.
Partial Public Class accounts
    Inherits System.Windows.Forms.Form

    'DB objects

    'Program variables

    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click
        'BUTTON - saves the entered details to DB

        'Validate and input all data
        If Not IsNumeric(txt_acc_no.Text) Then
            ' Checks run in this order and stop at the first failure, so the account number is
            ' tested as numeric before its length is checked.
            MsgBox("Account number must be numeric!", MsgBoxStyle.Exclamation)

        ElseIf String.IsNullOrEmpty(txt_name.Text) Then
            MsgBox("Surname / Business name can't be blank!", MsgBoxStyle.Exclamation)

        ElseIf Len(txt_acc_no.Text) > 8 Then
            ' Length counts the characters of the raw text, so "000012345" is rejected here even
            ' though its value would fit in eight digits.
            MsgBox("Account number is too long!", MsgBoxStyle.Exclamation)

        ElseIf Not IsNumeric(txt_limit.Text) Then
            MsgBox("Account credit limit must be numeric! (Enter 0 for no limit).", MsgBoxStyle.Exclamation)

        Else
            If IsNumeric(txt_discount.Text) Then
                ' Discount is a percentage: 0 and 100 both pass, while 100.5 or -1 fail.
                If CDbl(txt_discount.Text) > 100 Or CDbl(txt_discount.Text) < 0 Then
                    MsgBox("Customer discount must be between 0 and 100%!", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                ' The price break is only tested once the discount is known to be numeric and in
                ' range.
                If Not IsNumeric(txt_break.Text) Then
                    MsgBox("Discount price break must be numeric! (Enter 0 to always apply discount).", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            Else
                MsgBox("Customer discount must be numeric!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            'UPDATE EXISTING CUSTOMER

            'Populate DB 
            If Not IsNothing(selected_customer) Then
                ' Answering No leaves the row untouched, but control still falls through to the
                ' MultiTender check and the refresh below.
                If MsgBox("Overwrite existing customer?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then

                    'Assign variables appropriately
                    Dim q_DA As New OleDb.OleDbDataAdapter
                    Dim type As String = Nothing

                    ' The adapter and table are chosen from the type stored on the row, not from
                    ' rb_business, so the row is written back to the table it was loaded from.
                    If selected_customer(0)("customer_business") = True Then
                        q_DA = da_business_customers
                        type = "business_customers"
                    Else
                        q_DA = da_individuals
                        type = "individuals"
                    End If

                    ' Creating the command builder attaches it to the adapter, so Update can
                    ' generate the update or insert command from the adapter's select command.
                    Dim builder As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(q_DA)

                    'Update the appropriate table with the new info: business or individual?
                    selected_customer(0)("customer_business") = rb_business.Checked 'Business or individual account?
                    ' The account number is not written here, so an edited txt_acc_no does not
                    ' change an existing row's account number.
                    selected_customer(0)("customer_address") = txt_address.Text
                    selected_customer(0)("customer_telephone") = txt_telephone.Text
                    selected_customer(0)("customer_mobile") = txt_mobile.Text
                    selected_customer(0)("customer_email") = txt_email.Text
                    selected_customer(0)("customer_comments") = txt_comments.Text
                    selected_customer(0)("customer_invoice_prefix") = txt_prefix.Text
                    selected_customer(0)("customer_credit_limit") = txt_limit.Text
                    selected_customer(0)("customer_blocked") = check_blocked.Checked
                    selected_customer(0)("customer_discount") = txt_discount.Text
                    selected_customer(0)("customer_discount_break") = txt_break.Text

                    ' "-1" fills the name fields that don't apply to the account type: a business
                    ' has no first name or surname, and an individual has no business name.
                    If rb_business.Checked Then
                        selected_customer(0)("customer_first_name") = "-1"
                        selected_customer(0)("customer_surname") = "-1"
                        selected_customer(0)("customer_business_name") = txt_name.Text
                    Else
                        selected_customer(0)("customer_surname") = txt_name.Text
                        selected_customer(0)("customer_first_name") = txt_first_name.Text
                        selected_customer(0)("customer_business_name") = "-1"
                    End If

                    ' charge_type is 0 when at cost is unchecked, 1 for at cost and 2 for at cost
                    ' plus VAT; the VAT box is ignored unless at cost is checked.
                    If check_at_cost.Checked Then
                        If check_at_cost_plus_vat.Checked Then
                            selected_customer(0)("charge_type") = 2
                        Else
                            selected_customer(0)("charge_type") = 1
                        End If
                    Else
                        selected_customer(0)("charge_type") = 0
                    End If

                    'Finally update the DB set
                    q_DA.Update(ds, type)

                    'Finished
                End If

            Else
                'ADD NEW CUSTOMER

                'Populate DB 
                Dim q_DA As New OleDb.OleDbDataAdapter
                Dim type As String = Nothing

                ' For a new customer the table follows the radio button instead, since there is no
                ' stored row yet.
                If rb_business.Checked Then
                    q_DA = da_business_customers
                    type = "business_customers"
                Else
                    q_DA = da_individuals
                    type = "individuals"
                End If

                Dim builder As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(q_DA)
                Dim ds_row As DataRow

                'Create new row in the appropriate table
                ds_row = ds.Tables(type).NewRow

                ' NewRow only builds a row with the table's schema; the row joins the table at
                ' Rows.Add below.
                ds_row("customer_acc_number") = txt_acc_no.Text
                ds_row("customer_business") = rb_business.Checked 'Business or individual account?
                ds_row("customer_address") = txt_address.Text
                ds_row("customer_telephone") = txt_telephone.Text
                ds_row("customer_mobile") = txt_mobile.Text
                ds_row("customer_email") = txt_email.Text
                ds_row("customer_comments") = txt_comments.Text
                ds_row("customer_invoice_prefix") = txt_prefix.Text
                ds_row("customer_credit_limit") = txt_limit.Text
                ds_row("customer_blocked") = check_blocked.Checked
                ds_row("customer_discount") = txt_discount.Text
                ds_row("customer_discount_break") = txt_break.Text

                If rb_business.Checked Then
                    ds_row("customer_business_name") = txt_name.Text
                    ds_row("customer_first_name") = "-1"
                    ds_row("customer_surname") = "-1"
                Else
                    ds_row("customer_business_name") = "-1"
                    ds_row("customer_first_name") = txt_first_name.Text
                    ds_row("customer_surname") = txt_name.Text
                End If

                If check_at_cost.Checked Then
                    If check_at_cost_plus_vat.Checked Then
                        ds_row("charge_type") = 2
                    Else
                        ds_row("charge_type") = 1
                    End If
                Else
                    ds_row("charge_type") = 0
                End If

                ' customer_terms has no field on this form, so new accounts start with an empty
                ' string.
                ds_row("customer_terms") = ""
                ds.Tables(type).Rows.Add(ds_row)
                ' Update sends the pending insert for the added row through the command generated
                ' by the builder.
                q_DA.Update(ds, type)

                'Notify user of new addition
                MsgBox("New customer account added.", MsgBoxStyle.Information)

                'Task completed 
            End If

            'Update object if applicable
            If Not IsNothing(Me.Owner) Then

                'MultiTender form
                If Me.Owner.Name = "MultiTender" Then
                    ' When opened from MultiTender, the account number is passed back to that
                    ' form's account field and this form closes at once, skipping the refresh
                    ' below.
                    MultiTender.txt_acc_id.Text = txt_acc_no.Text
                    Me.Close()
                    Me.Dispose()
                    Exit Sub
                End If

            End If

            'Update form
            load_data()
            ' After load_data, both lists are rebuilt so the saved row shows up, then the inputs
            ' are reset for the next entry.
            populate_businesses()
            populate_individuals()
            clear_form()
        End If

    End Sub

    ''' <summary>
    ''' Loads the chosen individual into the form and the transaction list, or resets the form when
    ''' the selection becomes empty.
    ''' </summary>
    Private Sub lv_individual_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_individual.SelectedIndexChanged
        'LISTVIEW - user select customer from list

        'Hack to overcome problem with ComboBox
        If combo_event = False Then Exit Sub

        If lv_individual.SelectedItems.Count > 0 Then
            ' Select takes a filter expression built from the item's text, such as
            ' "customer_acc_number =123"; the result is a DataRow array, and other code reads its
            ' first element.
            selected_customer = ds.Tables("individuals").Select("customer_acc_number =" & lv_individual.SelectedItems(0).Text)
            populate_details()
            populate_transinfo()
            btn_delete.Enabled = True
            ' combo_event is lowered while lv_business's selection is cleared, so a handler
            ' guarded by it, as this one is, returns early instead of treating that clear as a
            ' deselection.
            combo_event = False
            lv_business.SelectedItems.Clear()
            combo_event = True
            MenuStrip1.Enabled = True 'Enable print menu
        Else
            ' With no selection, selected_customer is Nothing, so the next save adds a new
            ' customer rather than overwriting one.
            selected_customer = Nothing
            MenuStrip1.Enabled = False 'Disable print menu
            btn_delete.Enabled = False
            clear_form()
        End If
    End Sub

    ''' <summary>
    ''' The query parameter comes from txt_acc_no, not from selected_customer, so that box must
    ''' already hold the selected account number when this runs.
    ''' </summary>
    Private Sub populate_transinfo()
        'SUBROUTINE - gathers all customer transaction history from db, then outputs to listview
        sql = "SELECT * FROM accounts WHERE customer_acc_number = ? " & _
            "ORDER BY transaction_id"
        da_accounts = New OleDb.OleDbDataAdapter(sql, con)
        ' Val turns the text into a number: "00123" becomes 123, and non-numeric text gives 0.
        da_accounts.SelectCommand.Parameters.AddWithValue("?", Val(txt_acc_no.Text))

        ' Old rows are cleared first because Fill does not remove existing rows, so the previous
        ' customer's history would otherwise remain.
        If ds.Tables.Contains("accounts") Then
            ds.Tables("accounts").Rows.Clear()
        End If

        da_accounts.Fill(ds, "accounts")

        lv_transactions.Items.Clear()

        Dim lvi As ListViewItem
        For i = 0 To ds.Tables("accounts").Rows.Count - 1

            lvi = New ListViewItem
            lvi.Text = ds.Tables("accounts").Rows(i).Item("transaction_time")
            lvi.SubItems.Add(ds.Tables("accounts").Rows(i).Item("transaction_text"))

            ' An invoice_number of -1 means no invoice and leaves the column blank. Otherwise the
            ' prefix is prepended, so "INV" and 42 give "INV42"; with no prefix the account number
            ' and a slash are used, as in "123/42".
            If Not ds.Tables("accounts").Rows(i).Item("invoice_number") = -1 Then
                If Not String.IsNullOrEmpty(selected_customer(0)("customer_invoice_prefix")) Then
                    lvi.SubItems.Add(selected_customer(0)("customer_invoice_prefix") & ds.Tables("accounts").Rows(i).Item("invoice_number"))
                Else
                    lvi.SubItems.Add(selected_customer(0)("customer_acc_number") & "/" & ds.Tables("accounts").Rows(i).Item("invoice_number"))
                End If
            Else
                lvi.SubItems.Add("")
            End If

            lvi.SubItems.Add(String.Format("{0:c}", ds.Tables("accounts").Rows(i).Item("transaction_value")))
            lvi.SubItems.Add(String.Format("{0:c}", ds.Tables("accounts").Rows(i).Item("customer_balance")))
            lvi.Tag = ds.Tables("accounts").Rows(i).Item("transaction_id")

            ' Per-subitem colours only show once UseItemStyleForSubItems is off. Index 4 is the
            ' balance column, shown green when zero or below and red when above zero.
            lvi.UseItemStyleForSubItems = False
            If lvi.SubItems(4).Text <= 0 Then
                lvi.SubItems(4).BackColor = Color.LightGreen
                lvi.SubItems(4).ForeColor = Color.Black
            Else
                lvi.SubItems(4).BackColor = Color.Red
                lvi.SubItems(4).ForeColor = Color.White
            End If
            lv_transactions.Items.Add(lvi)

        Next

        ' The statement print and preview buttons are enabled only when the account has at least
        ' one transaction.
        If lv_transactions.Items.Count > 0 Then
            btn_statement_print.Enabled = True
            btn_statement_preview.Enabled = True
        Else
            btn_statement_print.Enabled = False
            btn_statement_preview.Enabled = False
        End If
        'Subroutine finished
    End Sub

End Class
