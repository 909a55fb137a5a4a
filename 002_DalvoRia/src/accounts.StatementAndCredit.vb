' Prints a customer statement one page per PrintPage call, turns page-setup dialog margins into
' document margins, clears the account form, and records a manual credit on the current account.
' The statement handler keeps its progress in form-level fields (page_count, entry_index,
' PageBoundRight, PageBoundBottom) that survive between calls. It re-initialises them only when
' page_count is zero on entry, and entry_index carries the next row to print from one page to the
' next. The credit handler adds a new row to the accounts table and writes it through da_accounts.
' It then reloads the data, re-selects the customer and refreshes the transaction list.
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Public Class accounts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call rebuilds the same row selection, so entry_index stays valid across pages only
    ''' while the accounts table is unchanged during the print job.
    ''' </summary>
    Private Sub statement_document_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles statement_document.PrintPage

        Dim logo_point As Point
        Dim address_string As String
        Dim statement_date_end As Date
        Dim trans_font As Font
        Dim left_margin, top_margin, right_margin As Integer
        Dim bottom_margin, page_height, page_width As Integer
        Dim previous_balance As Decimal
        Dim margin_label_top As Integer
        Dim todayDate As Date
        Dim selected_rows As DataRow()
        Dim format As StringFormat
        Dim vat_string As String
        Dim trans_logo As Image
        Dim PageBoundDesign1 As Rectangle

        ' Only the first page of a job resets the row position and totals and caches the page's
        ' right and bottom edges, which every right-hand x position and footer line below is
        ' measured from.
        If page_count = 0 Then
            entry_index = 0
            invoice_total = 0
            vat_total = 0
            PageBoundRight = e.PageBounds.Right
            PageBoundBottom = e.PageBounds.Bottom
        End If

        ' Incremented before drawing, so the first page is numbered 1 and later checks for
        ' page_count = 1 mean "first page".
        page_count += 1

        'get start and end dates from user
        todayDate = statement_days_prompt.StartDate
        statement_date_end = statement_days_prompt.EndDate

        'look for transactions in required range
        selected_rows = ds.Tables("accounts").Select("transaction_time >= '" & todayDate & "' AND transaction_time <= '" & statement_date_end & "'")
        ' With no rows only a message is shown and nothing is drawn; HasMorePages keeps its
        ' default of False, so the job ends here.
        If selected_rows.Length = 0 Then
            MsgBox("No transactions for this period!", MsgBoxStyle.Information)
        Else
            'get page numbers for bounds of the page
            left_margin = e.PageSettings.Margins.Left / 2.54
            top_margin = e.PageSettings.Margins.Top / 2.54
            right_margin = e.PageSettings.Margins.Right / 2.54
            bottom_margin = e.PageSettings.Margins.Bottom / 2.54
            PageBoundDesign1 = e.PageSettings.Bounds
            ' Printable width is the full page width less both margins, e.g. 827 - 39 - 39 = 749.
            page_width = PageBoundDesign1.Width - left_margin - right_margin
            PageBoundDesign1 = e.PageSettings.Bounds
            page_height = PageBoundDesign1.Height - top_margin - bottom_margin

            'print business logo
            Try
                trans_logo = Image.FromFile(ds.Tables("settings").Rows(0)("logo_path"))
                ' Pixel width divided by horizontal DPI, times 100, gives the logo width in
                ' hundredths of an inch, so it sits flush against the right margin; e.g. 300 px at
                ' 150 dpi is 200, giving X = PageBoundRight - 200 - right_margin.
                logo_point.X = PageBoundRight - ((trans_logo.Width / trans_logo.HorizontalResolution) * 100) - (right_margin)
                logo_point.Y = top_margin
                e.Graphics.DrawImage(trans_logo, logo_point)
                trans_logo.Dispose()
            Catch
                ' Any failure loading or drawing the logo abandons the page with HasMorePages
                ' still False, so nothing else is printed.
                MsgBox("An error occured whilst trying to access your business logo image file. Please ensure that this is set correctly in the system admin section.", MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            'print business name
            trans_font = New Font("Arial", 16, FontStyle.Bold, GraphicsUnit.Point)
            e.Graphics.DrawString(ds.Tables("settings").Rows(0)("business_name"), trans_font, Brushes.Black, left_margin, top_margin)

            'print business address, vat reg, website, email
            vat_string = ""
            ' The tax registration line is added to the address block only when a VAT number is
            ' set.
            If Not String.IsNullOrEmpty(ds.Tables("settings").Rows(0)("business_vat")) Then
                vat_string = ds.Tables("settings").Rows(0)("tax_label") & " Reg No: " & ds.Tables("settings").Rows(0)("business_vat") & vbNewLine
            End If
            trans_font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
            e.Graphics.DrawString(ds.Tables("settings").Rows(0)("business_address") & vbNewLine _
                                  & vat_string & vbNewLine & ds.Tables("settings").Rows(0)("business_website") & vbNewLine _
                                  & ds.Tables("settings").Rows(0)("business_email"), _
                                  trans_font, Brushes.Black, left_margin, top_margin + 30)

            'print statement heading
            trans_font = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Point)
            ' Centres the heading roughly: the middle of the printable width plus the left margin,
            ' moved back 60 units for the text's own width.
            e.Graphics.DrawString("STATEMENT", trans_font, Brushes.Black, (CDbl(page_width) / 2 + left_margin - 60), top_margin + 140)


            ' The customer address box on the left, 350 by 140, is mirrored by the account details
            ' box drawn at the same height against the right margin.
            e.Graphics.DrawRectangle(Pens.Blue, left_margin, top_margin + 180, 350, 140)
            'address
            trans_font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
            address_string = Nothing
            ' Individuals are addressed with first name and surname; businesses use the name field
            ' alone.
            If rb_individual.Checked Then
                address_string = txt_first_name.Text & " " & txt_name.Text & vbNewLine & txt_address.Text
            Else
                address_string = txt_name.Text & vbNewLine & txt_address.Text
            End If
            e.Graphics.DrawString(address_string, trans_font, Brushes.Black, left_margin + 30, top_margin + 200)
            'draw rectangle for the account details
            e.Graphics.DrawRectangle(Pens.Blue, PageBoundRight - 350 - right_margin, top_margin + 180, 350, 140)
            'print date of printing
            trans_font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
            e.Graphics.DrawString("Printed: " & Now(), trans_font, Brushes.Black, PageBoundRight - 255 - right_margin, top_margin + 205)
            'print period of statement
            e.Graphics.DrawString("Statement Period: " & todayDate.Date & " to " & statement_date_end.ToShortDateString(), trans_font, Brushes.Black, PageBoundRight - 320 - right_margin, (top_margin + 230))
            'print account number for client
            e.Graphics.DrawString("Customer ID: " & txt_acc_no.Text, trans_font, Brushes.Black, PageBoundRight - 290 - right_margin, (top_margin + 255))
            'print current page number
            e.Graphics.DrawString("Page Number: " & page_count, trans_font, Brushes.Black, PageBoundRight - 298 - right_margin, (top_margin + 280))

            'draw rectangle around account transactions
            margin_label_top = top_margin + 330
            ' The table frame starts 330 below the top margin, so its height is the printable
            ' height less those 330 units.
            e.Graphics.DrawRectangle(Pens.Blue, left_margin, margin_label_top, page_width, page_height - 330)
            e.Graphics.DrawLine(Pens.Blue, left_margin, margin_label_top + 30, PageBoundRight - right_margin, margin_label_top + 30)
            e.Graphics.DrawLine(Pens.Blue, left_margin, PageBoundBottom - bottom_margin - 30, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 30)
            e.Graphics.DrawLine(Pens.Blue, left_margin + 150, margin_label_top, left_margin + 150, PageBoundBottom - bottom_margin - 30)
            e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 350 - right_margin, margin_label_top, PageBoundRight - 350 - right_margin, PageBoundBottom - bottom_margin - 30)
            e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 210 - right_margin, margin_label_top, PageBoundRight - 210 - right_margin, PageBoundBottom - bottom_margin - 30)
            e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 140 - right_margin, margin_label_top, PageBoundRight - 140 - right_margin, PageBoundBottom - bottom_margin - 30)
            e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, margin_label_top, PageBoundRight - 70 - right_margin, PageBoundBottom - bottom_margin - 30)

            trans_font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
            e.Graphics.DrawString("Date / Time", trans_font, Brushes.Black, left_margin + 5, margin_label_top + 8)
            e.Graphics.DrawString("Transaction Details", trans_font, Brushes.Black, left_margin + 155, margin_label_top + 8)
            e.Graphics.DrawString("Invoice No", trans_font, Brushes.Black, PageBoundRight - 345 - right_margin, margin_label_top + 8)
            e.Graphics.DrawString("Debit", trans_font, Brushes.Black, PageBoundRight - 205 - right_margin, margin_label_top + 8)
            e.Graphics.DrawString("Credit", trans_font, Brushes.Black, PageBoundRight - 135 - right_margin, margin_label_top + 8)
            e.Graphics.DrawString("Balance", trans_font, Brushes.Black, PageBoundRight - 65 - right_margin, margin_label_top + 8)

            ' With Far alignment the x passed to DrawString is the right edge of the text, so
            ' amounts end 5 units before the divider to their right.
            format = New System.Drawing.StringFormat()
            format.Alignment = StringAlignment.Far

            'print previous balance of account for the statement period(ie if the first entry is a manual debit or credit, deduct its value from the balance to get the start balance)
            previous_balance = 0
            ' Worked example: if the first row is an ACC CREDIT of -20 leaving a balance of 50,
            ' the opening balance is 50 - (-20) = 70; other transaction types use customer_balance
            ' unchanged.
            If selected_rows(0)("transaction_type") = "ACC DEBIT" Or selected_rows(0)("transaction_type") = "ACC CREDIT" Then
                previous_balance = (selected_rows(0)("customer_balance") - selected_rows(0)("transaction_value"))
            Else
                previous_balance = selected_rows(0)("customer_balance")
            End If

            ' The opening balance line is drawn only on page 1, at +40, above the first
            ' transaction row at +80.
            If page_count = 1 Then
                e.Graphics.DrawString("Previous account balance", trans_font, Brushes.Black, left_margin + 155, margin_label_top + 40)
                e.Graphics.DrawString(String.Format("{0:f}", previous_balance), trans_font, Brushes.Black, PageBoundRight - 5 - right_margin, margin_label_top + 40, format)
            End If
            Try
                ' line_number counts rows drawn on this page and is incremented before drawing, so
                ' the first row lands at margin_label_top + 80.
                line_number = 0
                For i = entry_index To selected_rows.Length - 1
                    'in the event all of the transaction details do not fit on the page, then move onto next page and continue where last one left off, with pagebreaks accordingly
                    If margin_label_top + 60 + (20 * (line_number)) > PageBoundBottom - bottom_margin - 80 Then
                        e.HasMorePages = True
                        ' Saving i makes the next page start with the row that did not fit, and
                        ' HasMorePages = True makes the print system call this handler again.
                        entry_index = i
                        trans_font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
                        e.Graphics.DrawString("Page Number: " & page_count, trans_font, Brushes.Black, left_margin + 5, PageBoundBottom - bottom_margin - 23)
                        Exit Sub
                    Else
                        line_number += 1
                    End If

                    'print date and time, description then invoice number
                    trans_font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
                    e.Graphics.DrawString(selected_rows(i)("transaction_time"), trans_font, Brushes.Black, left_margin + 5, margin_label_top + 60 + (20 * (line_number)))
                    e.Graphics.DrawString(selected_rows(i)("transaction_text"), trans_font, Brushes.Black, left_margin + 155, margin_label_top + 60 + (20 * (line_number)))
                    ' An invoice number of -1 marks a row with no invoice, such as the manual
                    ' credits written below; selected_customer must already hold the customer for
                    ' the prefix lookup.
                    If Not selected_rows(i)("invoice_number") = -1 Then
                        If Not String.IsNullOrEmpty(selected_customer(0)("customer_invoice_prefix")) Then
                            e.Graphics.DrawString(selected_customer(0)("customer_invoice_prefix") & selected_rows(i)("invoice_number"), trans_font, Brushes.Black, PageBoundRight - 345 - right_margin, margin_label_top + 60 + (20 * (line_number)))
                        Else
                            e.Graphics.DrawString(selected_customer(0)("customer_acc_number") & "/" & selected_rows(i)("invoice_number"), trans_font, Brushes.Black, PageBoundRight - 345 - right_margin, margin_label_top + 60 + (20 * (line_number)))
                        End If
                    End If

                    'print value of credit or debit depending on if value is negative or positive respectively
                    If selected_rows(i)("transaction_value") < 0 Then
                        e.Graphics.DrawString(String.Format("{0:f}", Math.Abs(selected_rows(i)("transaction_value"))), trans_font, Brushes.Black, PageBoundRight - 75 - right_margin, margin_label_top + 60 + (20 * (line_number)), format)
                    Else
                        e.Graphics.DrawString(String.Format("{0:f}", Math.Abs(selected_rows(i)("transaction_value"))), trans_font, Brushes.Black, PageBoundRight - 145 - right_margin, margin_label_top + 60 + (20 * (line_number)), format)
                    End If

                    'print balance
                    e.Graphics.DrawString(String.Format("{0:f}", Val(selected_rows(i)("customer_balance"))), _
                                          trans_font, Brushes.Black, PageBoundRight - 5 - right_margin, margin_label_top + 60 + (20 * (line_number)), format)

                Next
            Catch
                ' Any exception while drawing rows shows a message, closes this form and cancels
                ' the job, so no further pages are requested.
                MsgBox("Transaction details are not available for this transaction.", MsgBoxStyle.Information)
                Me.Close()
                e.HasMorePages = False
                e.Cancel = True
                Exit Sub
            End Try

            'print current balance of account at bottom of page
            trans_font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
            ' Reached only when every remaining row fit, so this is the last page; the current
            ' balance is taken from the last selected row and formatted as currency.
            e.Graphics.DrawString("Page Number: " & page_count, trans_font, Brushes.Black, left_margin + 5, PageBoundBottom - bottom_margin - 23)
            e.Graphics.DrawString("Current Balance: " & String.Format("{0:c}", Val(selected_rows(selected_rows.Length - 1)("customer_balance"))), trans_font, Brushes.Black, PageBoundRight - 190 - right_margin, PageBoundBottom - bottom_margin - 23)

            preview.print_preview.Rows = page_count
        End If
    End Sub

    Private Sub btn_show_detail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_show_detail.Click
        ' Shown modally with this form as owner, so the accounts form is blocked until the detail
        ' dialog closes.
        trans_detail.Owner = Me
        trans_detail.ShowDialog()
    End Sub


    Private Sub btn_statement_page_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'setup page bounds as required
        Try
            If pd_statement.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Margins from the dialog are scaled by 2.5463 and truncated by Int, e.g. 100
                ' becomes 254, which PrintPage divides by 2.54 to get back to 100; any exception
                ' is only reported.
                statement_document.DefaultPageSettings.Margins.Left = Int(pd_statement.PageSettings.Margins.Left * 2.5463)
                statement_document.DefaultPageSettings.Margins.Right = Int(pd_statement.PageSettings.Margins.Right * 2.5463)
                statement_document.DefaultPageSettings.Margins.Top = Int(pd_statement.PageSettings.Margins.Top * 2.5463)
                statement_document.DefaultPageSettings.Margins.Bottom = Int(pd_statement.PageSettings.Margins.Bottom * 2.5463)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btn_invoice_page_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'setup page bounds as required
        Try
            If pd_invoice.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Applies the same 2.5463 scaling and truncation to the invoice document's
                ' margins.
                invoice_document.DefaultPageSettings.Margins.Left = Int(pd_invoice.PageSettings.Margins.Left * 2.5463)
                invoice_document.DefaultPageSettings.Margins.Right = Int(pd_invoice.PageSettings.Margins.Right * 2.5463)
                invoice_document.DefaultPageSettings.Margins.Top = Int(pd_invoice.PageSettings.Margins.Top * 2.5463)
                invoice_document.DefaultPageSettings.Margins.Bottom = Int(pd_invoice.PageSettings.Margins.Bottom * 2.5463)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub clear_form()
        'clear account management form
        txt_name.Clear()
        txt_first_name.Clear()
        txt_address.Clear()
        txt_email.Clear()
        txt_telephone.Clear()
        txt_mobile.Clear()
        txt_comments.Clear()
        txt_limit.Clear()
        txt_prefix.Clear()
        check_blocked.Checked = False
        lv_transactions.Items.Clear()
        txt_acc_no.Clear()
        ' Besides emptying the fields, this makes the account number editable again, selects
        ' Individual and disables the print and preview buttons.
        txt_acc_no.ReadOnly = False
        txt_discount.Clear()
        txt_break.Clear()
        rb_individual.Checked = True
        lv_individual.SelectedIndices.Clear()
        lv_business.SelectedIndices.Clear()
        btn_preview.Enabled = False
        btn_statement_preview.Enabled = False
        btn_print.Enabled = False
        btn_statement_print.Enabled = False
        check_at_cost.Checked = False
        check_at_cost_plus_vat.Checked = False
    End Sub
    ''' <summary>
    ''' procedure for adding a manual credit to a customer account
    ''' </summary>
    Private Sub CreditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_credit.Click
        ' latest_balance holds the newest transaction_time seen, not an amount; it starts as
        ' Nothing, which is Date.MinValue, so any real time is later.
        Dim latest_balance As Date
        Dim acc_no As Integer
        Dim business_acc As Boolean

        answer = InputBox("Please enter credit amount", "Manual credit amount for customer " & txt_acc_no.Text, "")

        ' A cancelled prompt returns an empty string, which fails IsNumeric; valid input is
        ' normalised to two decimals, e.g. "12.5" becomes "12.50".
        If Not IsNumeric(answer) Then
            MsgBox("Must enter an amount first!", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            answer = String.Format("{0:f}", CDec(answer))
        End If
        'get user to enter comment as to customer transaction
        comment_string = InputBox("Please enter a comment for this manual transaction", "Transaction comment", "")

        ' A cancelled or empty comment prompt aborts the credit before anything is written.
        If String.IsNullOrEmpty(comment_string) Then
            MsgBox("Must enter a comment for this credit first!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If MsgBox("Confirm manual credit on account number " & txt_acc_no.Text & " of " & String.Format("{0:c}", CDec(answer)), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            'get transactions on customer account
            selected_transactions = ds.Tables("accounts").Select("customer_acc_number ='" & txt_acc_no.Text.Replace("'", "''") & "'")
            ' The command builder generates the insert command that da_accounts.Update needs to
            ' write the new row.
            Dim account_builder As New OleDbCommandBuilder(da_accounts)
            Dim account_row As DataRow
            account_row = ds.Tables("accounts").NewRow
            account_row("customer_acc_number") = txt_acc_no.Text
            account_row("transaction_type") = "ACC CREDIT"
            account_row("transaction_text") = comment_string
            account_row("transaction_time") = Now()
            ' The credit is stored as a negative value so the statement prints it in the Credit
            ' column and it lowers the balance.
            account_row("transaction_value") = -CDec(answer)
            account_row("transaction_payment_type") = "Cash=" & CDec(answer)
            latest_balance = Nothing
            'find the latest transaction to get the current balance
            Dim forward_index As Integer = -1
            ' Finds the row with the latest transaction time; with equal times the first in table
            ' order is kept.
            For i = 0 To selected_transactions.Length - 1
                If selected_transactions(i)("transaction_time") > latest_balance Then
                    latest_balance = selected_transactions(i)("transaction_time")
                    forward_index = i
                End If
            Next
            ' New balance is the latest balance minus the credit, e.g. 80.00 - 25.00 = 55.00; with
            ' no earlier transactions it is simply -25.00.
            If forward_index > -1 Then
                account_row("customer_balance") = selected_transactions(forward_index)("customer_balance") - answer
            Else
                account_row("customer_balance") = -CDbl(answer)
            End If
            ' -1 marks the row as having no invoice, so the statement leaves the invoice column
            ' blank.
            account_row("invoice_number") = -1


            ' The row is added locally first, then Update inserts it into the database.
            ds.Tables("accounts").Rows.Add(account_row)
            Me.da_accounts.Update(ds, "accounts")

            ' The account number and business flag are read before load_data so the customer can
            ' be re-selected afterwards.
            acc_no = selected_customer(0)("customer_acc_number")
            business_acc = selected_customer(0)("customer_business")

            'reload selected customer information
            load_data()
            ' The customer is re-selected from the business or individuals table by number, and
            ' populate_transinfo then refreshes the transaction display.
            If business_acc = True Then
                selected_customer = ds.Tables("business_customers").Select("customer_acc_number =" & acc_no)
            Else
                selected_customer = ds.Tables("individuals").Select("customer_acc_number =" & acc_no)
            End If
            populate_transinfo()
        End If
    End Sub

End Class
