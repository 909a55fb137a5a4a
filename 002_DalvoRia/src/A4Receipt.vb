' Prints an A4 sales receipt for one stored transaction through a PrintDocument, or prints two
' saved card receipt text files to a receipt printer when the last transaction id is "-77".
' PrintReceipt fills the shared DataSet ds with settings, transactions and customers, picks
' TransactionRow and CustomerRow, applies margins, resets PageCount to 0 and calls Print. The
' PrintPage handler resets its running totals on the first page and calls CreateItemTable, which
' splits the transaction's item string into ItemData. Each page then draws the header, boxes and
' grid, and prints sale rows followed by refund rows. When a page fills, it stores entry_index so
' the next PrintPage call resumes at that row; only the final page reaches the VAT summary, totals
' and payment amounts.
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.IO

Public Class A4Receipt

    ''' <summary>
    ''' Declared WithEvents so that ReceiptDocument_Printpage, through its Handles clause, runs once
    ''' for each page that Print produces.
    ''' </summary>
    WithEvents ReceiptDocument As New PrintDocument
    ''' <summary>
    ''' Index into ItemData where the next page starts; it is set when a page fills and reset to 0
    ''' before the refund pass.
    ''' </summary>
    Dim entry_index As Integer
    ''' <summary>
    ''' Running sum of line_total plus discount_value over every printed row, carried across pages
    ''' and reset only on the first page.
    ''' </summary>
    Dim goods_total As Decimal
    ''' <summary>
    ''' VAT derived from vat_table on the final page; it is reset only when PageCount is 0.
    ''' </summary>
    Dim vat_total As Decimal
    ''' <summary>
    ''' Printed line number in the first column; it keeps counting across pages and through the
    ''' refund section.
    ''' </summary>
    Dim item_number As Integer
    ''' <summary>
    ''' Row offset within the current page, reset on each page; every row, discount row, note row
    ''' and header gap adds to it, and it drives both the y position and the page-full test.
    ''' </summary>
    Dim line_number As Integer
    ''' <summary>
    ''' Class-level loop counter shared by the item loops in PrintPage and the cut-code loops in
    ''' print_card_receipt.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Holds the settings, eft_settings, transactions and customers tables filled in PrintReceipt
    ''' and read by PrintPage and print_card_receipt.
    ''' </summary>
    Dim ds As New DataSet
    Dim sql As String
    'Database used for printing
    Dim da_settings As OleDbDataAdapter
    Dim da_transactions As OleDbDataAdapter
    Dim da_customers As OleDbDataAdapter
    Dim da_eft_settings As OleDbDataAdapter
    Dim con As New OleDbConnection
    ''' <summary>
    ''' Maps each VAT rate to the sum of line_total plus discount_value for rows at that rate; the
    ''' VAT summary and vat_total are built from it on the last page.
    ''' </summary>
    Dim vat_table As New Dictionary(Of Decimal, Decimal)
    ''' <summary>
    ''' Chosen in PrintReceipt before Print is called; PrintPage and CreateItemTable read it without
    ''' a null check.
    ''' </summary>
    Dim TransactionRow As DataRow
    ''' <summary>
    ''' Stays Nothing when no matching customer exists, in which case the customer box is drawn
    ''' empty.
    ''' </summary>
    Dim CustomerRow As DataRow
    ''' <summary>
    ''' PrintReceipt sets this to 0 before each print job, and PrintPage treats 0 as the start of a
    ''' new job.
    ''' </summary>
    Friend PageCount As Integer
    ''' <summary>
    ''' When left at -1, PrintReceipt prints the transaction named by
    ''' My.Settings.last_transaction_id instead.
    ''' </summary>
    Friend SpecificTransactionID As Integer = -1

    ''' <summary>
    ''' Page bounds are captured on the first page and reused for every later page of the same job.
    ''' </summary>
    Private PageBoundRight As Integer
    Private PageBoundBottom As Integer
    Private ItemData As New DataTable
    ''' <summary>
    ''' Set once every sale row has been printed, so continuation pages skip the sale pass and go
    ''' straight to refunds.
    ''' </summary>
    Private sales_completed As Boolean = False

    ''' <summary>
    ''' Draws one page per call. It returns early, without setting HasMorePages, on a logo error or
    ''' a row error, which ends the job after that page.
    ''' </summary>
    Private Sub ReceiptDocument_Printpage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles ReceiptDocument.PrintPage

        ' The first page of a job clears all running totals and rebuilds ItemData from
        ' TransactionRow, so a reprint does not add onto the previous job's totals.
        If PageCount = 0 Then

            entry_index = 0
            goods_total = 0
            vat_total = 0
            item_number = 0
            sales_completed = False
            vat_table.Clear()

            CreateItemTable()

            PageBoundRight = e.PageBounds.Right
            PageBoundBottom = e.PageBounds.Bottom
        End If

        ' Incremented before drawing, so the first page shows "Page Number: 1".
        PageCount += 1

        Dim loc_x As Point
        
        Dim brush As SolidBrush

        ' Margin values are divided by 2.54 and stored as Integer. For example, a margin of 100
        ' becomes 39.37 and is then rounded to 39.
        Dim left_margin As Integer = e.PageSettings.Margins.Left / 2.54
        Dim top_margin As Integer = e.PageSettings.Margins.Top / 2.54
        Dim right_margin As Integer = e.PageSettings.Margins.Right / 2.54
        Dim bottom_margin As Integer = e.PageSettings.Margins.Bottom / 2.54
        ' Printable area is the page bounds less both converted margins on each axis; the outer
        ' grid rectangle uses it to reach the bottom margin.
        Dim printable_width As Integer = e.PageSettings.Bounds.Width - left_margin - right_margin
        Dim printable_height As Integer = e.PageSettings.Bounds.Height - top_margin - bottom_margin

        Dim logo As System.Drawing.Image

        Try
            ' The logo path comes from the settings row. A missing file, a bad image or a DBNull
            ' path all fall into the Catch, and the page is then left without any receipt content.
            logo = System.Drawing.Image.FromFile(ds.Tables("settings").Rows(0)("logo_path"))
            ' Logo width in pixels divided by its dpi, times 100, gives its width in the page's
            ' hundredths-of-an-inch units, which places the logo flush with the right margin. For
            ' example, 300 px at 96 dpi gives 312.5.
            loc_x.X = PageBoundRight - (logo.Width / logo.HorizontalResolution * 100) - right_margin
            loc_x.Y = top_margin
            e.Graphics.DrawImage(logo, loc_x)
            logo.Dispose()
        Catch
            MsgBox("An error occured whilst trying to access your business logo image file. Please ensure that this is set correctly in the system admin section.", MsgBoxStyle.Exclamation)
            Exit Sub
        End Try


        '---------------------------------------
        'Draw background information on A4 page
        '---------------------------------------

        'Set font for business name
        Dim myFont = New Font("Arial", 16, FontStyle.Bold, GraphicsUnit.Point)

        'Print business name
        e.Graphics.DrawString(ds.Tables("settings").Rows(0)("business_name"), myFont, Brushes.Black, left_margin, top_margin)

        'Set font for business address
        myFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)

        'Print business address
        e.Graphics.DrawString(ds.Tables("settings").Rows(0)("business_address") & vbNewLine & _
                              ds.Tables("settings").Rows(0)("tax_label") & " Reg No: " & ds.Tables("settings").Rows(0)("business_vat") & vbNewLine & vbNewLine & _
                              ds.Tables("settings").Rows(0)("business_website") & vbNewLine & ds.Tables("settings").Rows(0)("business_email"), _
                              myFont, Brushes.Black, left_margin, top_margin + 30)

        'Set font for 'Sales Receipt' header
        myFont = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Point)

        'Print header
        e.Graphics.DrawString("SALES RECEIPT", myFont, Brushes.Black, ((printable_width / 2) + left_margin - 80), top_margin + 140)


        '-----------------------------
        'Draw customer information box
        '-----------------------------

        'Set font for customer details
        myFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)

        'Print customer details
        e.Graphics.DrawRectangle(Pens.Blue, left_margin, top_margin + 180, 350, 140)

        ' A customer_business_name of "-1" selects the first name and surname; any other value is
        ' printed as the business name above the address.
        If Not IsNothing(CustomerRow) Then
            If CustomerRow.Item("customer_business_name") = "-1" Then
                e.Graphics.DrawString(CustomerRow.Item("customer_first_name") & " " & CustomerRow.Item("customer_surname") & vbNewLine & _
                                      CustomerRow.Item("customer_address"), myFont, Brushes.Black, left_margin + 30, top_margin + 200)
            Else
                e.Graphics.DrawString(CustomerRow.Item("customer_business_name") & vbNewLine & _
                                      CustomerRow.Item("customer_address"), myFont, Brushes.Black, left_margin + 30, top_margin + 200)
            End If
        End If


        '---------------------------
        'Draw transaction box detail
        '---------------------------

        'Print transaction detail
        e.Graphics.DrawRectangle(Pens.Blue, ((PageBoundRight - 350) - right_margin), top_margin + 180, 350, 140)
        myFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        ' The three transaction lines use different offsets from the right edge of the 350-wide
        ' box, so that each label of a different length sits roughly centred in it.
        e.Graphics.DrawString("Transaction Number: " & TransactionRow.Item("transaction_id"), myFont, Brushes.Black, ((PageBoundRight - 297) - right_margin), top_margin + 210)
        e.Graphics.DrawString("Transaction Date / Time: " & TransactionRow.Item("transaction_time"), myFont, Brushes.Black, ((PageBoundRight - 320) - right_margin), top_margin + 240)
        e.Graphics.DrawString("Page Number: " & PageCount, myFont, Brushes.Black, ((PageBoundRight - 257) - right_margin), top_margin + 270)

        '-------------------------------
        'Draw transaction lines preview
        '-------------------------------

        'Draw grid lines

        Dim grid_top As Integer = top_margin + 330

        'Draw shaded fill for payment dynamic box
        brush = New SolidBrush(Color.LightBlue)
        ' Shades the 210-wide, 25-high strip at the bottom right, which is the row where the TOTAL
        ' label and value are drawn.
        e.Graphics.FillRectangle(brush, PageBoundRight - 210 - right_margin, PageBoundBottom - bottom_margin - 25, 210, 25)
        brush.Dispose()

        ' The outer grid rectangle starts at grid_top, which is top_margin + 330, and is
        ' printable_height - 330 high, so its bottom edge meets the bottom margin.
        e.Graphics.DrawRectangle(Pens.Blue, left_margin, grid_top, printable_width, printable_height - 330)

        'Horizontal lines
        'First draw horizontal line for header details
        e.Graphics.DrawLine(Pens.Blue, left_margin, grid_top + 30, PageBoundRight - right_margin, grid_top + 30)

        ' Marks the top of the bottom 25-unit row, which holds the payment boxes on the left and
        ' TOTAL on the right.
        e.Graphics.DrawLine(Pens.Blue, left_margin, PageBoundBottom - bottom_margin - 25, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 25)

        ' These five short lines split the rightmost value column into 25-unit rows for the seven
        ' footer totals; together with the lines at -25 and -175 they give rows at -170, -145,
        ' -120, -95, -70, -45 and -20.
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, PageBoundBottom - bottom_margin - 50, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 50)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, PageBoundBottom - bottom_margin - 75, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 75)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, PageBoundBottom - bottom_margin - 100, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 100)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, PageBoundBottom - bottom_margin - 125, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 125)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, PageBoundBottom - bottom_margin - 150, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 150)
        ' Full-width line at 175 units above the bottom margin; everything below it is the footer,
        ' and item rows must stay above the page-full limit higher up.
        e.Graphics.DrawLine(Pens.Blue, left_margin, PageBoundBottom - bottom_margin - 175, PageBoundRight - right_margin, PageBoundBottom - bottom_margin - 175)


        ' Column dividers for the item grid; each column's header and values are drawn a few units
        ' to the right of its divider.
        e.Graphics.DrawLine(Pens.Blue, left_margin + 50, grid_top, left_margin + 50, e.PageBounds.Bottom - bottom_margin - 175)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 400 - right_margin, grid_top, PageBoundRight - 400 - right_margin, e.PageBounds.Bottom - bottom_margin - 175)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 260 - right_margin, grid_top, PageBoundRight - 260 - right_margin, e.PageBounds.Bottom - bottom_margin - 175)
        ' The Unit divider runs to the bottom margin because it also forms the left edge of the
        ' footer totals labels and the TOTAL strip.
        e.Graphics.DrawLine(Pens.Blue, (PageBoundRight - 210 - right_margin), grid_top, (PageBoundRight - 210 - right_margin), e.PageBounds.Bottom - bottom_margin)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 140 - right_margin, grid_top, PageBoundRight - 140 - right_margin, e.PageBounds.Bottom - bottom_margin - 175)
        e.Graphics.DrawLine(Pens.Blue, PageBoundRight - 70 - right_margin, grid_top, PageBoundRight - 70 - right_margin, e.PageBounds.Bottom - bottom_margin - 25)


        ' Header row of the VAT summary table, split into columns at left_margin + 80, 160, 240
        ' and 320.
        e.Graphics.DrawLine(Pens.Blue, left_margin, PageBoundBottom - bottom_margin - 150, PageBoundRight - 210 - right_margin, PageBoundBottom - bottom_margin - 150)
        e.Graphics.DrawLine(Pens.Blue, left_margin + 80, e.PageBounds.Bottom - bottom_margin - 175, left_margin + 80, e.PageBounds.Bottom - bottom_margin - 150)
        e.Graphics.DrawLine(Pens.Blue, left_margin + 160, e.PageBounds.Bottom - bottom_margin - 175, left_margin + 160, e.PageBounds.Bottom - bottom_margin - 150)
        e.Graphics.DrawLine(Pens.Blue, left_margin + 240, e.PageBounds.Bottom - bottom_margin - 175, left_margin + 240, e.PageBounds.Bottom - bottom_margin - 150)
        e.Graphics.DrawLine(Pens.Blue, left_margin + 320, e.PageBounds.Bottom - bottom_margin - 175, left_margin + 320, e.PageBounds.Bottom - bottom_margin - 150)

        myFont = New Font("Arial", 9, FontStyle.Bold, GraphicsUnit.Point)
        e.Graphics.DrawString(ds.Tables("settings").Rows(0)("tax_label") & " Rate", myFont, Brushes.Black, left_margin + 5, e.PageBounds.Bottom - bottom_margin - 170)
        e.Graphics.DrawString("Gross", myFont, Brushes.Black, left_margin + 85, e.PageBounds.Bottom - bottom_margin - 170)
        e.Graphics.DrawString(ds.Tables("settings").Rows(0)("tax_label"), myFont, Brushes.Black, left_margin + 165, e.PageBounds.Bottom - bottom_margin - 170)
        e.Graphics.DrawString("NET", myFont, Brushes.Black, left_margin + 245, e.PageBounds.Bottom - bottom_margin - 170)

        myFont = New Font("Arial", 8, FontStyle.Italic, GraphicsUnit.Point)
        e.Graphics.DrawString("(Pre-discount " & ds.Tables("settings").Rows(0)("tax_label") & " summary)", myFont, Brushes.Black, left_margin + 325, e.PageBounds.Bottom - bottom_margin - 170)


        ' Payment boxes split the width from left_margin to the totals area into quarters;
        ' dividing by 1.33 places the third divider near three quarters. For example, a width of
        ' 539 gives dividers at about 134.75, 269.5 and 405.3.
        e.Graphics.DrawLine(Pens.Blue, CSng(left_margin + ((PageBoundRight - 210 - left_margin - right_margin) / 4)), PageBoundBottom - bottom_margin, CSng(left_margin + ((PageBoundRight - 210 - left_margin - right_margin) / 4)), PageBoundBottom - bottom_margin - 25)
        e.Graphics.DrawLine(Pens.Blue, CSng(left_margin + ((PageBoundRight - 210 - left_margin - right_margin) / 2)), PageBoundBottom - bottom_margin, CSng(left_margin + ((PageBoundRight - 210 - left_margin - right_margin) / 2)), PageBoundBottom - bottom_margin - 25)
        e.Graphics.DrawLine(Pens.Blue, CSng(left_margin + ((PageBoundRight - 210 - left_margin - right_margin) / 1.33)), PageBoundBottom - bottom_margin, CSng(left_margin + ((PageBoundRight - 210 - left_margin - right_margin) / 1.33)), PageBoundBottom - bottom_margin - 25)

        myFont = New Font("Arial", 6, FontStyle.Regular, GraphicsUnit.Point)
        e.Graphics.DrawString("Cash", myFont, Brushes.Black, left_margin + 5, PageBoundBottom - bottom_margin - 20)
        e.Graphics.DrawString("Card", myFont, Brushes.Black, left_margin + ((PageBoundRight - 210 - left_margin - right_margin) / 4) + 5, PageBoundBottom - bottom_margin - 20)
        e.Graphics.DrawString("Account", myFont, Brushes.Black, left_margin + ((PageBoundRight - 210 - left_margin - right_margin) / 2) + 5, PageBoundBottom - bottom_margin - 20)
        e.Graphics.DrawString("Cheque", myFont, Brushes.Black, left_margin + ((PageBoundRight - 210 - left_margin - right_margin) / 1.33) + 5, PageBoundBottom - bottom_margin - 20)

        '-----------------------------
        'Draw column names
        '-----------------------------

        'Set font for category details
        myFont = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)

        'Print detail header
        e.Graphics.DrawString("Line", myFont, Brushes.Black, left_margin + 5, grid_top + 8)
        e.Graphics.DrawString("Item Description", myFont, Brushes.Black, left_margin + 55, grid_top + 8)
        e.Graphics.DrawString("Stock Code", myFont, Brushes.Black, PageBoundRight - 395 - right_margin, grid_top + 8)
        e.Graphics.DrawString("Qty", myFont, Brushes.Black, (PageBoundRight - 255 - right_margin), grid_top + 8)
        e.Graphics.DrawString("Unit", myFont, Brushes.Black, (PageBoundRight - 205 - right_margin), grid_top + 8)
        e.Graphics.DrawString("Rate", myFont, Brushes.Black, PageBoundRight - 135 - right_margin, grid_top + 8)
        e.Graphics.DrawString("Total", myFont, Brushes.Black, PageBoundRight - 65 - right_margin, grid_top + 8)

        ' Far alignment makes the given x the right edge of the text, so numeric columns line up
        ' on the right just left of each divider.
        Dim drawFormat As New StringFormat
        drawFormat.Alignment = StringAlignment.Far
        Dim dr As DataRow

        Try

            ' Rows always start from the top of the grid on each page; entry_index, not
            ' line_number, carries the position between pages.
            line_number = 0

            If sales_completed = False Then

                ' Sale pass: it resumes at entry_index and prints only rows with a quantity that
                ' is not negative, so zero-quantity rows count as sales.
                For i = entry_index To ItemData.Rows.Count - 1

                    dr = ItemData.Rows(i)

                    ' The page-full test checks the current offset against 260 units above the
                    ' bottom margin. For example, with a bottom of 1169, bottom_margin 39 and
                    ' grid_top 369, the limit is 870, so the page breaks once line_number reaches
                    ' 25. Discount and note rows are added after this test without being checked
                    ' again.
                    If Not dr.Item("quantity") < 0 Then
                        'Print current line to the voucher
                        If (grid_top + 20 + (20 * line_number)) > (PageBoundBottom - bottom_margin - 260) Then
                            ' Setting HasMorePages and leaving makes the print system call this
                            ' handler again for the next page, which redraws the frame and resumes
                            ' at the stored row.
                            e.HasMorePages = True
                            'This information is needed to ensure that the print job starts in the right place when it is continued on the next page
                            entry_index = i
                            'Print carry-on text (page footer)
                            myFont = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
                            ' The continuation text is placed two rows below the last row printed.
                            e.Graphics.DrawString("Continued on next page...", myFont, Brushes.Black, left_margin + 55, grid_top + 60 + (20 * line_number))
                            'Print page number
                            e.Graphics.DrawString("Page Number: " & PageCount, myFont, Brushes.Black, left_margin + 5, PageBoundBottom - bottom_margin - 44)
                            Exit Sub
                        Else
                            ' Rows that share a VAT rate are added into one entry, so the summary
                            ' table has one row per distinct rate.
                            If vat_table.ContainsKey(dr("vat_rate")) Then
                                vat_table(dr("vat_rate")) = vat_table(dr("vat_rate")) + dr("line_total") + dr("discount_value")
                            Else
                                vat_table.Add(dr("vat_rate"), (dr("line_total") + dr("discount_value")))
                            End If

                            line_number += 1
                            item_number += 1

                            'Print current line to the voucher

                            myFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
                            ' Each row is drawn at grid_top + 20 + 20 * line_number after the
                            ' increment, so the first row sits 40 units below grid_top, under the
                            ' header line.
                            e.Graphics.DrawString(item_number, myFont, Brushes.Black, left_margin + 5, grid_top + 20 + (20 * line_number))
                            e.Graphics.DrawString(dr("description"), myFont, Brushes.Black, left_margin + 55, grid_top + 20 + (20 * line_number))
                            e.Graphics.DrawString(dr("code"), myFont, Brushes.Black, PageBoundRight - 395 - right_margin, grid_top + 20 + (20 * line_number))
                            e.Graphics.DrawString(dr("quantity"), myFont, Brushes.Black, (PageBoundRight - 255 - right_margin), grid_top + 20 + (20 * line_number))
                            ' Unit price and rate are right-aligned three units left of their next
                            ' divider, and the line total three units left of the right margin.
                            e.Graphics.DrawString(String.Format("{0:f}", dr("unit_price")), myFont, Brushes.Black, PageBoundRight - 143 - right_margin, grid_top + 20 + (20 * line_number), drawFormat)
                            e.Graphics.DrawString(String.Format("{0:f1}", dr("vat_rate")), myFont, Brushes.Black, PageBoundRight - 73 - right_margin, grid_top + 20 + (20 * line_number), drawFormat)
                            e.Graphics.DrawString(String.Format("{0:f}", dr("line_total")), myFont, Brushes.Black, PageBoundRight - 3 - right_margin, grid_top + 20 + (20 * line_number), drawFormat)

                            'Detect discount line
                            If Not IsDBNull(dr("discount_text")) Then
                                ' The DBNull test has to come first: rows built from 7-field items
                                ' leave discount_text and line_note unset, and passing DBNull to
                                ' IsNullOrEmpty would raise an exception.
                                If Not String.IsNullOrEmpty(dr("discount_text")) Then
                                    line_number += 1
                                    e.Graphics.DrawString(">> " & dr("discount_text"), myFont, Brushes.Black, left_margin + 55, grid_top + 20 + (20 * line_number))
                                    ' The discount value is drawn through implicit conversion
                                    ' rather than the {0:f} format that the other amounts use.
                                    e.Graphics.DrawString(dr("discount_value"), myFont, Brushes.Black, PageBoundRight - 3 - right_margin, grid_top + 20 + (20 * line_number), drawFormat)
                                End If
                            End If

                            'Detect line notes
                            If Not IsDBNull(dr("line_note")) Then
                                If Not String.IsNullOrEmpty(dr("line_note")) Then
                                    line_number += 1
                                    e.Graphics.DrawString(">> " & dr("line_note"), myFont, Brushes.Black, left_margin + 55, grid_top + 20 + (20 * line_number))
                                End If
                            End If

                            ' The goods total uses the same line_total plus discount_value sum
                            ' that feeds vat_table, so Goods matches the pre-discount gross of the
                            ' VAT summary.
                            goods_total += (dr("line_total") + dr("discount_value"))

                        End If
                    End If
                Next

                'Refunded items are searched from the first row once all sales are printed
                entry_index = 0

            End If

            ' Only reached after the sale loop has run to the end without a page break, since a
            ' break leaves the handler before this line.
            sales_completed = True

            Dim refunds As Boolean = False

            ' Scans every row, not just the remaining ones, so the "Refunded Items" header is
            ' drawn on every page that gets this far, continuation pages included.
            For Each row As DataRow In ItemData.Rows
                If row("quantity") < 0 Then
                    refunds = True
                End If
            Next


            If refunds = True Then
                ' The header is drawn two rows below the last sale row, and the extra increment
                ' after it means the first refund appears two rows below the header.
                line_number += 2
                'CREDIT ITEM headers
                myFont = New Font("Arial", 10, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
                e.Graphics.DrawString("Refunded Items", myFont, Brushes.Black, left_margin + 55, grid_top + 20 + (20 * line_number))
                line_number += 1
            End If

            ' Refund pass: it starts at entry_index, which is 0 after the sale pass or the stored
            ' row when a refund page filled, and prints only negative-quantity rows with the same
            ' page-full test.
            For i = entry_index To ItemData.Rows.Count - 1

                dr = ItemData.Rows(i)


                If dr.Item("quantity") < 0 Then
                    'Print current line to the voucher

                    'Test if we have enough space on the page to print the next line
                    If (grid_top + 20 + (20 * line_number)) > (PageBoundBottom - bottom_margin - 260) Then
                        ' A break here leaves sales_completed set, so the next page skips straight
                        ' to the refund loop at the stored row.
                        e.HasMorePages = True
                        'This information is needed to ensure that the print job starts in the right place when it is continued on the next page
                        entry_index = i
                        'Print carry-on text (page footer)
                        myFont = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
                        e.Graphics.DrawString("Continued on next page...", myFont, Brushes.Black, left_margin + 55, grid_top + 60 + (20 * line_number))
                        'Print page number
                        e.Graphics.DrawString("Page Number: " & PageCount, myFont, Brushes.Black, left_margin + 5, PageBoundBottom - bottom_margin - 44)
                        Exit Sub
                    Else
                        ' Refund rows add their negative totals into the same per-rate entries,
                        ' which lowers the VAT and goods totals.
                        If vat_table.ContainsKey(dr("vat_rate")) Then
                            vat_table(dr("vat_rate")) = vat_table(dr("vat_rate")) + dr("line_total") + dr("discount_value")
                        Else
                            vat_table.Add(dr("vat_rate"), (dr("line_total") + dr("discount_value")))
                        End If

                        line_number += 1
                        item_number += 1

                        'Print current line to the voucher

                        myFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
                        e.Graphics.DrawString(item_number, myFont, Brushes.Black, left_margin + 5, grid_top + 20 + (20 * line_number))
                        e.Graphics.DrawString(dr("description"), myFont, Brushes.Black, left_margin + 55, grid_top + 20 + (20 * line_number))
                        e.Graphics.DrawString(dr("code"), myFont, Brushes.Black, PageBoundRight - 395 - right_margin, grid_top + 20 + (20 * line_number))
                        e.Graphics.DrawString(dr("quantity"), myFont, Brushes.Black, (PageBoundRight - 255 - right_margin), grid_top + 20 + (20 * line_number))
                        e.Graphics.DrawString(String.Format("{0:f}", dr("unit_price")), myFont, Brushes.Black, PageBoundRight - 143 - right_margin, grid_top + 20 + (20 * line_number), drawFormat)
                        e.Graphics.DrawString(String.Format("{0:f1}", dr("vat_rate")), myFont, Brushes.Black, PageBoundRight - 73 - right_margin, grid_top + 20 + (20 * line_number), drawFormat)
                        e.Graphics.DrawString(String.Format("{0:f}", dr("line_total")), myFont, Brushes.Black, PageBoundRight - 3 - right_margin, grid_top + 20 + (20 * line_number), drawFormat)

                        'Detect discount line
                        If Not IsDBNull(dr("discount_text")) Then
                            If Not String.IsNullOrEmpty(dr("discount_text")) Then
                                line_number += 1
                                e.Graphics.DrawString(">> " & dr("discount_text"), myFont, Brushes.Black, left_margin + 55, grid_top + 20 + (20 * line_number))
                                e.Graphics.DrawString(dr("discount_value"), myFont, Brushes.Black, PageBoundRight - 3 - right_margin, grid_top + 20 + (20 * line_number), drawFormat)
                            End If
                        End If

                        'Detect line notes
                        If Not IsDBNull(dr("line_note")) Then
                            If Not String.IsNullOrEmpty(dr("line_note")) Then
                                line_number += 1
                                e.Graphics.DrawString(">> " & dr("line_note"), myFont, Brushes.Black, left_margin + 55, grid_top + 20 + (20 * line_number))
                            End If
                        End If

                        ' After this loop finishes with no page break, the code falls through to
                        ' the totals, so only the final page shows the VAT summary and footer
                        ' values.
                        goods_total += (dr("line_total") + dr("discount_value"))

                    End If
                End If

            Next

        Catch
            ' Any exception while reading or drawing rows, such as a DBNull description, ends the
            ' page here without totals and without further pages.
            MsgBox("Transaction details are not available for this transaction.", MsgBoxStyle.Information)
            Exit Sub
        End Try

        'Iterate through the vat info table to obtian the VAT total
        For Each kvp As KeyValuePair(Of Decimal, Decimal) In vat_table
            ' Inclusive mode takes the VAT content out of a gross amount, value minus value
            ' divided by (1 + rate/100); for example 120 at 20 gives 20. Exclusive mode adds VAT
            ' on a net amount; for example 120 at 20 gives 24. The multiply and divide by 100 does
            ' not round, and rounding only happens when the value is formatted.
            If ds.Tables("settings").Rows(0)("till_vat_inclusive") = True Then
                vat_total += ((kvp.Value - (kvp.Value / (1 + ((kvp.Key) * 0.01)))) * 100) / 100
            Else
                vat_total += (((kvp.Value * (1 + (kvp.Key / 100))) - kvp.Value) * 100) / 100
            End If
        Next


        'Manually compute the vat total value.  Because we are persisting VAT values with excess decimal
        'places due to "ex-vat" calculation requirement.

        Dim accountText As String = ""

        ' The account discount amount comes from the transaction row and is taken off the
        ' pre-discount goods total.
        Dim goodsDiscount As Decimal = TransactionRow.Item("transaction_discount_value")
        Dim goodsNet As Decimal = goods_total - goodsDiscount
        ' VAT is reduced by the transaction's discount percentage. For example, vat_total 20 with
        ' a 10% discount gives 18.
        Dim totalVat As Decimal = vat_total * (1 - (TransactionRow.Item("transaction_discount") / 100))

        Dim subtotal As Decimal

        ' In inclusive mode the VAT is already inside goodsNet, so it is shown but not added.
        ' Example in exclusive mode: goods 100, discount 10 and VAT 18 give a subtotal of 108, and
        ' a surcharge of 2 then makes the total 110.
        If ds.Tables("settings").Rows(0)("till_vat_inclusive") = True Then
            subtotal = goodsNet
        Else
            subtotal = goodsNet + totalVat
        End If

        Dim surcharge As Decimal = TransactionRow.Item("transaction_charge_value")
        Dim total As Decimal = subtotal + surcharge

        ' The discount sentence is only filled in for a positive discount value; otherwise an
        ' empty string is drawn.
        If TransactionRow.Item("transaction_discount_value") > 0 Then
            accountText = "An account discount of " & TransactionRow.Item("transaction_discount") & "% is applied to this transaction."
        End If

        ' One-based row index for the VAT summary; each rate's row is 25 units below the previous
        ' one, starting just under the header row at -175.
        Dim append As Integer = 1

        ' Dictionary order decides the row order, so rates appear in the order they were first met
        ' among the printed rows.
        For Each kvp As KeyValuePair(Of Decimal, Decimal) In vat_table
            'Draw horizontal lines
            e.Graphics.DrawLine(Pens.Blue, left_margin, PageBoundBottom - bottom_margin - (150 - (append * 25)), PageBoundRight - 210 - right_margin, PageBoundBottom - bottom_margin - (150 - (append * 25)))
            'Draw vertical lines
            e.Graphics.DrawLine(Pens.Blue, left_margin + 80, e.PageBounds.Bottom - bottom_margin - (150 - (25 * (append - 1))), left_margin + 80, e.PageBounds.Bottom - bottom_margin - (150 - (25 * append)))
            e.Graphics.DrawLine(Pens.Blue, left_margin + 160, e.PageBounds.Bottom - bottom_margin - (150 - (25 * (append - 1))), left_margin + 160, e.PageBounds.Bottom - bottom_margin - (150 - (25 * append)))
            e.Graphics.DrawLine(Pens.Blue, left_margin + 240, e.PageBounds.Bottom - bottom_margin - (150 - (25 * (append - 1))), left_margin + 240, e.PageBounds.Bottom - bottom_margin - (150 - (25 * append)))
            e.Graphics.DrawLine(Pens.Blue, left_margin + 320, e.PageBounds.Bottom - bottom_margin - (150 - (25 * (append - 1))), left_margin + 320, e.PageBounds.Bottom - bottom_margin - (150 - (25 * append)))

            'Print all VAT information
            myFont = New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Point)

            ' Columns show rate, gross, VAT and net, each right-aligned five units left of the
            ' next divider.
            e.Graphics.DrawString(String.Format("{0:f1}", kvp.Key), myFont, Brushes.Black, left_margin + 75, e.PageBounds.Bottom - bottom_margin - 170 + (append * 25), drawFormat)

            If ds.Tables("settings").Rows(0)("till_vat_inclusive") = True Then
                e.Graphics.DrawString(String.Format("{0:c}", kvp.Value), myFont, Brushes.Black, left_margin + 155, e.PageBounds.Bottom - bottom_margin - 170 + (append * 25), drawFormat)
                ' Inclusive breakdown: gross is the summed value, VAT is value - value/(1 +
                ' rate/100), and net is gross minus that VAT. For example, 120 at 20 gives 120, 20
                ' and 100.
                e.Graphics.DrawString(String.Format("{0:c}", (kvp.Value - (kvp.Value / (1 + ((kvp.Key) * 0.01))))), myFont, Brushes.Black, left_margin + 235, e.PageBounds.Bottom - bottom_margin - 170 + (append * 25), drawFormat)
                e.Graphics.DrawString(String.Format("{0:c}", (kvp.Value - (((kvp.Value) - (kvp.Value / (1 + ((kvp.Key) * 0.01)))) * 100) / 100)), myFont, Brushes.Black, left_margin + 315, e.PageBounds.Bottom - bottom_margin - 170 + (append * 25), drawFormat)
            Else
                ' Exclusive breakdown: gross is value plus value × rate/100, VAT is value ×
                ' rate/100, and net is the summed value. For example, 100 at 20 gives 120, 20 and
                ' 100.
                e.Graphics.DrawString(String.Format("{0:c}", (kvp.Value) + (kvp.Value * kvp.Key * 0.01)), myFont, Brushes.Black, left_margin + 155, e.PageBounds.Bottom - bottom_margin - 170 + (append * 25), drawFormat)
                e.Graphics.DrawString(String.Format("{0:c}", kvp.Value * kvp.Key * 0.01), myFont, Brushes.Black, left_margin + 235, e.PageBounds.Bottom - bottom_margin - 170 + (append * 25), drawFormat)
                e.Graphics.DrawString(String.Format("{0:c}", kvp.Value), myFont, Brushes.Black, left_margin + 315, e.PageBounds.Bottom - bottom_margin - 170 + (append * 25), drawFormat)
            End If

            append += 1
        Next

        myFont = New Font("Arial", 9, FontStyle.Bold, GraphicsUnit.Point)

        'Print page footer
        e.Graphics.DrawString("Page Number: " & PageCount, myFont, Brushes.Black, left_margin + 5, PageBoundBottom - bottom_margin - 44)
        ' Labels are right-aligned at 73 units from the right margin, just left of the value
        ' column divider at 70.
        e.Graphics.DrawString("Goods:", myFont, Brushes.Black, PageBoundRight - 73 - right_margin, PageBoundBottom - bottom_margin - 170, drawFormat)
        e.Graphics.DrawString("Account Discount:", myFont, Brushes.Black, PageBoundRight - 73 - right_margin, PageBoundBottom - bottom_margin - 145, drawFormat)
        ' The row labelled Sub Total shows goodsNet, and the row labelled Total Goods further down
        ' shows subtotal, which includes VAT in exclusive mode.
        e.Graphics.DrawString("Sub Total:", myFont, Brushes.Black, PageBoundRight - 73 - right_margin, PageBoundBottom - bottom_margin - 120, drawFormat)

        If ds.Tables("settings").Rows(0)("till_vat_inclusive") = True Then
            e.Graphics.DrawString(ds.Tables("settings").Rows(0)("tax_label") & " (Content):", myFont, Brushes.Black, PageBoundRight - 73 - right_margin, PageBoundBottom - bottom_margin - 95, drawFormat)
        Else
            e.Graphics.DrawString(ds.Tables("settings").Rows(0)("tax_label") & ":", myFont, Brushes.Black, PageBoundRight - 73 - right_margin, PageBoundBottom - bottom_margin - 95, drawFormat)
        End If

        e.Graphics.DrawString("Total Goods:", myFont, Brushes.Black, PageBoundRight - 73 - right_margin, PageBoundBottom - bottom_margin - 70, drawFormat)
        e.Graphics.DrawString("Surcharge:", myFont, Brushes.Black, PageBoundRight - 73 - right_margin, PageBoundBottom - bottom_margin - 45, drawFormat)
        e.Graphics.DrawString("TOTAL:", myFont, Brushes.Black, PageBoundRight - 73 - right_margin, PageBoundBottom - bottom_margin - 20, drawFormat)

        myFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)

        ' Footer values use the fixed two-decimal format without a currency symbol; only the final
        ' TOTAL uses the culture's currency format.
        e.Graphics.DrawString(String.Format("{0:f}", goods_total), myFont, Brushes.Black, (PageBoundRight - 3 - right_margin), (PageBoundBottom - bottom_margin - 170), drawFormat)
        e.Graphics.DrawString(String.Format("{0:f}", goodsDiscount), myFont, Brushes.Black, (PageBoundRight - 3 - right_margin), (PageBoundBottom - bottom_margin - 145), drawFormat)
        e.Graphics.DrawString(String.Format("{0:f}", goodsNet), myFont, Brushes.Black, (PageBoundRight - 3 - right_margin), (PageBoundBottom - bottom_margin - 120), drawFormat)
        e.Graphics.DrawString(String.Format("{0:f}", totalVat), myFont, Brushes.Black, (PageBoundRight - 3 - right_margin), (PageBoundBottom - bottom_margin - 95), drawFormat)
        e.Graphics.DrawString(String.Format("{0:f}", subtotal), myFont, Brushes.Black, (PageBoundRight - 3 - right_margin), (PageBoundBottom - bottom_margin - 70), drawFormat)
        e.Graphics.DrawString(String.Format("{0:f}", surcharge), myFont, Brushes.Black, (PageBoundRight - 3 - right_margin), (PageBoundBottom - bottom_margin - 45), drawFormat)

        myFont = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)

        e.Graphics.DrawString(String.Format("{0:c}", total), myFont, Brushes.Black, (PageBoundRight - 3 - right_margin), (PageBoundBottom - bottom_margin - 20), drawFormat)

        myFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        'Print account discount notes

        e.Graphics.DrawString(accountText, myFont, Brushes.Black, left_margin + 5, PageBoundBottom - bottom_margin - 70)
        'Print payment type
        If Not IsDBNull(TransactionRow.Item("transaction_payment_type")) Then
            ' The payment field is read as comma-separated name=amount pairs, such as
            ' "Cash=10.00,Credit Card=5.50".
            Dim temp_array As String() = Split(TransactionRow.Item("transaction_payment_type"), ",")
            Dim payment_group As New Dictionary(Of String, Decimal)

            'Populate payment groups with values
            For Each item As String In temp_array
                ' A repeated payment name or an entry without "=" raises an exception here that
                ' this handler does not catch, so it comes out of ReceiptDocument.Print into
                ' PrintReceipt's Catch.
                payment_group.Add(Split(item, "=")(0), Split(item, "=")(1))
            Next


            myFont = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
            For Each payment As KeyValuePair(Of String, Decimal) In payment_group
                ' Each recognised payment name is drawn 45 units into its box, after the small
                ' label; both card types go into the Card box, and any other name is not drawn.
                Select Case payment.Key
                    Case "Cash"
                        e.Graphics.DrawString(String.Format("{0:c}", payment.Value), myFont, Brushes.Black, left_margin + 45, PageBoundBottom - bottom_margin - 19)
                    Case "Credit Card", "Debit Card"
                        e.Graphics.DrawString(String.Format("{0:c}", payment.Value), myFont, Brushes.Black, left_margin + ((PageBoundRight - 210 - left_margin - right_margin) / 4) + 45, PageBoundBottom - bottom_margin - 19)
                    Case "Account"
                        e.Graphics.DrawString(String.Format("{0:c}", payment.Value), myFont, Brushes.Black, left_margin + ((PageBoundRight - 210 - left_margin - right_margin) / 2) + 45, PageBoundBottom - bottom_margin - 19)
                    Case "Cheque"
                        e.Graphics.DrawString(String.Format("{0:c}", payment.Value), myFont, Brushes.Black, left_margin + ((PageBoundRight - 210 - left_margin - right_margin) / 1.33) + 45, PageBoundBottom - bottom_margin - 19)
                End Select
            Next
        End If


        ' Runs at the end of every page that completes, so after the last page print_preview.Rows
        ' equals the total page count.
        preview.print_preview.Rows = PageCount

    End Sub

    ''' <summary>
    ''' Loads data, chooses the transaction and customer, and starts the print job; the PrintPage
    ''' handler relies on ds, TransactionRow and CustomerRow being set here first.
    ''' </summary>
    Sub PrintReceipt()

        ReceiptDocument.DocumentName = "Receipt"

        'Load in both local and central settings tables
        con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\settings.mdb"
        sql = "SELECT * FROM settings"
        da_settings = New OleDbDataAdapter(sql, con)
        da_settings.Fill(ds, "settings")

        sql = "SELECT * FROM eft_settings"
        da_eft_settings = New OleDbDataAdapter(sql, con)
        da_eft_settings.Fill(ds, "eft_settings")

        ' When terminal_mode in terminal_screen's own settings is 1, epos-db.mdb is opened through
        ' a path built from server_ip; otherwise the local copy under terminal_screen.path is
        ' used.
        If terminal_screen.ds.Tables("settings").Rows(0).Item("terminal_mode") = 1 Then
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & terminal_screen.ds.Tables("settings").Rows(0).Item("server_ip") & "/Database/epos-db.mdb"
        Else
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\epos-db.mdb"
        End If

        sql = "SELECT * FROM transactions"
        ' The whole transactions and customers tables are loaded, and the wanted rows are then
        ' found in memory with DataTable.Select.
        da_settings = New OleDbDataAdapter(sql, con)
        da_settings.Fill(ds, "transactions")

        sql = "SELECT * FROM customers"
        da_settings = New OleDbDataAdapter(sql, con)
        da_settings.Fill(ds, "customers")

        ' An explicit SpecificTransactionID takes priority over the last transaction stored in
        ' My.Settings.
        If SpecificTransactionID > -1 Then
            If ds.Tables("transactions").Select("transaction_id = " & SpecificTransactionID).Length > 0 Then
                TransactionRow = ds.Tables("transactions").Select("transaction_id = " & SpecificTransactionID)(0)
                ' A transaction_customer of -1 or less, or an id with no matching customer row,
                ' leaves CustomerRow as Nothing, and the customer box then prints empty.
                If TransactionRow.Item("transaction_customer") > -1 Then
                    If ds.Tables("customers").Select("customer_id = " & TransactionRow.Item("transaction_customer")).Length > 0 Then
                        CustomerRow = ds.Tables("customers").Select("customer_id = " & TransactionRow.Item("transaction_customer"))(0)
                    Else
                        CustomerRow = Nothing
                    End If
                Else
                    CustomerRow = Nothing
                End If
            Else
                MsgBox("Cannot print this receipt! No valid transaction ID was found.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Else

            ' For this last_transaction_id value, no A4 receipt is printed; the card receipt files
            ' are printed instead.
            If My.Settings.last_transaction_id = "-77" Then
                MsgBox("An A4 receipt cannot be printed for this account payment. Please print off an invoice for this transaction " & _
                       "in the customer accounts section if a paper record of the payment is required.", MsgBoxStyle.Information)
                print_card_receipt()
                Exit Sub
            Else
                ' The id from My.Settings is put straight into the Select filter text, so it must
                ' be a numeric string.
                Dim dr As DataRow() = ds.Tables("transactions").Select("transaction_id = " & My.Settings.last_transaction_id)

                If dr.Length > 0 Then
                    TransactionRow = dr(0)
                Else
                    MsgBox("Cannot print this receipt! No valid transaction ID was found.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                ' The customer lookup here uses My.Settings.last_transaction_customer, not the
                ' customer id stored on the transaction row.
                dr = ds.Tables("customers").Select("customer_id = " & My.Settings.last_transaction_customer)
                If dr.Length > 0 Then
                    CustomerRow = dr(0)
                Else
                    CustomerRow = Nothing
                End If
            End If

        End If

        ' Margins are applied before printing, and PrintPage divides each of them by 2.54 when
        ' laying out the page.
        ReceiptDocument.DefaultPageSettings.Margins.Left = My.Settings.accounts_margin_left
        ReceiptDocument.DefaultPageSettings.Margins.Right = My.Settings.accounts_margin_right
        ReceiptDocument.DefaultPageSettings.Margins.Top = My.Settings.accounts_margin_top
        ReceiptDocument.DefaultPageSettings.Margins.Bottom = My.Settings.account_margin_bottom

        Try
            ' Resetting PageCount before Print makes the first PrintPage call clear totals and
            ' rebuild ItemData; exceptions raised inside PrintPage also come out of Print and are
            ' reported here.
            PageCount = 0
            ReceiptDocument.Print()
        Catch ex As Exception
            MsgBox("An error occurred during receipt printing!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Prints the customer and then the merchant copy from the Working folder, either as raw text
    ''' to printer_port or through the OPOS receipt station, with an optional cut after each.
    ''' </summary>
    Private Sub print_card_receipt()
        Dim Customer_receipt As StreamReader = Nothing
        Dim Merchant_receipt As StreamReader = Nothing

        Try

            ' If either file cannot be opened, the Catch reports the error, and Finally closes
            ' only the readers that were created.
            Customer_receipt = New StreamReader(terminal_screen.path &  "\Working\customer_receipt.txt")
            Merchant_receipt = New StreamReader(terminal_screen.path &  "\Working\merchant_receipt.txt")

            If ds.Tables("settings").Rows(0)("opos_printer_enable") = False Then

                terminal_screen.printer_port.Write(Customer_receipt.ReadToEnd)

                If ds.Tables("settings").Rows(0)("autocut_enable") = True Then
                    ' cut_code is split on commas, and each piece is converted with ChrW and
                    ' written as one character, so the setting must hold numeric character codes.
                    Dim cut_array As Array = Split(printer_codes.cut_code, ",")

                    For i = 0 To cut_array.Length - 1
                        terminal_screen.printer_port.Write(ChrW(cut_array(i)))
                    Next

                End If

                terminal_screen.printer_port.Write(Merchant_receipt.ReadToEnd)

                If ds.Tables("settings").Rows(0)("autocut_enable") = True Then
                    Dim cut_array As Array = Split(printer_codes.cut_code, ",")

                    For i = 0 To cut_array.Length - 1
                        terminal_screen.printer_port.Write(ChrW(cut_array(i)))
                    Next

                End If

            Else
                'OLE print outs remove element of line feed character resident in serial port text data.

                OPOS.opos_printer.PrintNormal(Microsoft.PointOfService.PrinterStation.Receipt, Customer_receipt.ReadToEnd)

                If ds.Tables("settings").Rows(0)("autocut_enable") = True Then
                    ' Called with 100 after each copy when autocut_enable is set, mirroring the
                    ' cut bytes sent in the serial branch.
                    OPOS.opos_printer.CutPaper(100)
                End If

                OPOS.opos_printer.PrintNormal(Microsoft.PointOfService.PrinterStation.Receipt, Merchant_receipt.ReadToEnd)

                If ds.Tables("settings").Rows(0)("autocut_enable") = True Then
                    OPOS.opos_printer.CutPaper(100)
                End If

            End If

        Catch ex As Exception
            MsgBox("An error occurred during printing of the credit card receipt!" & vbCr & vbCr & ex.Message, MsgBoxStyle.Exclamation)
        Finally
            If Customer_receipt IsNot Nothing Then Customer_receipt.Close()
            If Merchant_receipt IsNot Nothing Then Merchant_receipt.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds ItemData from TransactionRow's transaction_items string. Items are separated by
    ''' commas and fields by "|", and the field count selects which layout is used.
    ''' </summary>
    Private Sub CreateItemTable()

        Dim dr As DataRow
        Dim dr1 As DataRow
        Dim dr2 As DataRow

        ' Rows are cleared on each call, but the columns are only created on the first call,
        ' because the table lives as long as this instance.
        ItemData.Rows.Clear()

        If ItemData.Columns.Count = 0 Then

            ItemData.Columns.Add("code")
            ItemData.Columns.Add("description")
            ' Columns added without a type hold strings; the numeric columns are Decimal, so field
            ' text is converted on assignment, and non-numeric text raises an exception.
            ItemData.Columns.Add("unit_price").DataType = System.Type.GetType("System.Decimal")
            ItemData.Columns.Add("line_total").DataType = System.Type.GetType("System.Decimal")
            ItemData.Columns.Add("vat_rate").DataType = System.Type.GetType("System.Decimal")
            ItemData.Columns.Add("quantity").DataType = System.Type.GetType("System.Decimal")
            ItemData.Columns.Add("measure")
            ItemData.Columns.Add("discount_text")
            ItemData.Columns.Add("discount_value").DataType = System.Type.GetType("System.Decimal")
            ItemData.Columns.Add("line_note")


        End If

        ' An empty item string still splits into one empty item, which has one field and so hits
        ' the invalid-details message.
        Dim line_array As String() = Split(TransactionRow.Item("transaction_items"), ",")

        For Each line In line_array

            Dim values As String() = Split(line, "|")

            ' A 10-field item is code, description, discount text, quantity, unit price, line
            ' total, VAT rate, measure, discount value and line note.
            If values.Length = 10 Then
                'Master row - product sale is supplemented with manual adjustment of price gross / net and notes

                dr = ItemData.NewRow

                dr.Item("code") = values(0)
                dr.Item("description") = values(1)
                dr.Item("discount_text") = values(2)
                dr.Item("quantity") = values(3)
                dr.Item("unit_price") = values(4)
                dr.Item("line_total") = values(5)
                dr.Item("vat_rate") = values(6)
                dr.Item("measure") = values(7)
                dr.Item("discount_value") = values(8)
                dr.Item("line_note") = values(9)

                ItemData.Rows.Add(dr)


            ElseIf values.Length = 9 Then
                'Master row 2 - product sale is supplemented with manual adjustment of price gross / net only

                dr1 = ItemData.NewRow

                dr1.Item("code") = values(0)
                dr1.Item("description") = values(1)
                dr1.Item("discount_text") = values(2)
                dr1.Item("quantity") = values(3)
                dr1.Item("unit_price") = values(4)
                dr1.Item("line_total") = values(5)
                dr1.Item("vat_rate") = values(6)
                dr1.Item("measure") = values(7)
                dr1.Item("discount_value") = values(8)

                ItemData.Rows.Add(dr1)

            ElseIf values.Length = 7 Then

                dr2 = ItemData.NewRow

                dr2.Item("code") = values(0)
                dr2.Item("description") = values(1)
                dr2.Item("quantity") = values(2)
                dr2.Item("unit_price") = values(3)
                dr2.Item("line_total") = values(4)
                dr2.Item("vat_rate") = values(5)
                dr2.Item("measure") = values(6)
                dr2.Item("discount_value") = 0

                ItemData.Rows.Add(dr2)

            Else

                ' Leaves at the first item with any other field count; rows already added stay in
                ' ItemData, and PrintPage goes on to print them.
                MsgBox("Product details are invalid for this transaction!", MsgBoxStyle.Exclamation)
                Exit Sub

            End If

        Next

    End Sub


End Class
