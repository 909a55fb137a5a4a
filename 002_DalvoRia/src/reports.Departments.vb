' Builds the department sales report. A date-range query loads transactions into the shared
' dataset, CreateItemTable expands each transaction into item lines, and each line is credited to
' a department through its stock record. The nested classes total by department or by VAT rate.
' All of them depend on shared state in reports (ds, SelectedTransaction, ItemData), so
' SelectedTransaction must be set before each CreateItemTable call.
Partial Public Class reports
    Inherits System.Windows.Forms.Form

    Private Sub btn_run_dept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_run_dept.Click
        With terminal_screen
            .WriteSysLog("<RS> Report Run Request - Department Sales (" & dept_from.Value & " to " & dept_to.Value & ")")
        End With
        ListView1.Clear()
        ' Only index 0 fills the list. Any other selection leaves it empty after Clear, and the
        ' buttons below are disabled.
        Select Case cb_dept_report_type.SelectedIndex
            Case 0
                ListView1.Columns.Add("Department", 300, HorizontalAlignment.Left)
                ListView1.Columns.Add("Units Sold", 100, HorizontalAlignment.Right)
                ListView1.Columns.Add("Revenue", 100, HorizontalAlignment.Right)
                Dim datestartsel As String = dept_from.Value.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                Dim dateendsel As String = dept_to.Value.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                ' Dates are formatted with the invariant culture and wrapped in # as date
                ' literals, so the filter does not depend on the user's locale. BETWEEN includes
                ' both ends.
                sql = "SELECT * FROM transactions WHERE transaction_time BETWEEN #" & datestartsel & "# AND #" & dateendsel & "#"
                da_transactions = New System.Data.OleDb.OleDbDataAdapter(sql, con)
                ' The old rows are cleared first so rows from an earlier run do not stay mixed
                ' with the new date range after Fill.
                If ds.Tables.Contains("transactions") Then
                    ds.Tables("transactions").Rows.Clear()
                End If
                da_transactions.Fill(ds, "transactions")
                Dim transactions As DataRow() = ds.Tables("transactions").Select()
                If transactions.Length = 0 Then
                    MsgBox("No transactions found for the selected time period!", MsgBoxStyle.Information)
                    btn_preview.Enabled = False
                    btn_print.Enabled = False
                    btn_export.Enabled = False
                    Exit Sub
                End If
                ' The placeholder plus DoEvents lets the list paint before the long loop below.
                ' The placeholder is then removed under BeginUpdate.
                ListView1.Items.Add("Please wait...")
                Application.DoEvents()
                ListView1.BeginUpdate()
                ListView1.Items.Clear()
                ' Every department gets a row, even with no sales, so a department without matches
                ' shows 0 and 0.00.
                For Each department As DataRow In ds.Tables("departments").Rows
                    Dim totalValue As Decimal = 0.0
                    Dim totalCount As Decimal = 0.0
                    For Each trans As DataRow In transactions
                        ' CreateItemTable reads SelectedTransaction, so the assignment must come
                        ' first. ItemData is rebuilt for every transaction in every department, so
                        ' the work grows as departments × transactions × items.
                        Me.SelectedTransaction = trans
                        CreateItemTable()
                        For Each t_item As DataRow In ItemData.Rows
                            selected_item = ds.Tables("stock").Select("item_id ='" & t_item("code") & "'")
                            ' A line counts only when exactly one stock row matches its code.
                            ' Lines with no stock row or duplicate rows are left out of every
                            ' department.
                            If selected_item.Length = 1 Then
                                If selected_item(0)("item_department") = department("department_id") Then
                                    totalValue = totalValue + t_item("line_total")
                                    totalCount = totalCount + t_item("quantity")
                                End If
                            End If
                        Next
                    Next
                    Dim lvs As New ListViewItem
                    lvs.Text = department("department_name")
                    lvs.SubItems.Add(totalCount)
                    ' Revenue is shown with two decimals. The unit count is added unformatted, so
                    ' fractional quantities show as stored.
                    lvs.SubItems.Add(String.Format("{0:f}", totalValue))
                    ListView1.Items.Add(lvs)
                Next
                Dim lvi As New ListViewItem
                lvi.BackColor = Color.LightGreen
                ' The green summary row counts departments, not transactions.
                lvi.Text = ds.Tables("departments").Rows.Count & " Departments listed"
                ListView1.Items.Add(lvi)
        End Select

        ListView1.EndUpdate()
        ' More than one item is required because the summary row is always added. For example, 3
        ' departments give 4 items and enable the buttons.
        If ListView1.Items.Count > 1 Then
            btn_preview.Enabled = True
            btn_print.Enabled = True
            btn_export.Enabled = True
        Else
            btn_preview.Enabled = False
            btn_print.Enabled = False
            btn_export.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' ToString returns Name so the object shows its name when listed in a control.
    ''' </summary>
    Private Class Department
        Friend Name As String
        Friend ID As Integer

        Public Overrides Function ToString() As String
            Return Me.Name
        End Function
    End Class

    ''' <summary>
    ''' Usage: set RequiredTransaction, then call Compute. VATBreakdownTable ends with one row per
    ''' distinct vat_rate, keyed by that rate.
    ''' </summary>
    Private Class TransactionVATBreakdown
        Friend RequiredTransaction As DataRow
        Friend VATBreakdownTable As New DataTable()

        Public Sub New()
            VATBreakdownTable.Columns.Add("vat_rate").DataType = Type.GetType("System.Decimal")
            VATBreakdownTable.Columns.Add("sales_total").DataType = Type.GetType("System.Decimal")
            VATBreakdownTable.Columns.Add("vat_content_total").DataType = Type.GetType("System.Decimal")
            Dim vatr As DataColumn() = New DataColumn(1) {}
            vatr(0) = VATBreakdownTable.Columns("vat_rate")
            VATBreakdownTable.PrimaryKey = vatr
        End Sub

        Public Sub Compute()
            VATBreakdownTable.Rows.Clear()
            ' Compute goes through the shared reports state, so it replaces the
            ' SelectedTransaction and ItemData that other code may be using.
            reports.SelectedTransaction = RequiredTransaction
            reports.CreateItemTable()

            ' Build a VAT breakdown table to base the code upon. This will make sales breakdown easier
            For Each Transaction As DataRow In reports.ItemData.Rows
                ' Contains searches by the vat_rate primary key. Select then fetches that row so
                ' its running total can be updated.
                If VATBreakdownTable.Rows.Contains(Transaction("vat_rate")) = True Then
                    Dim Selected As DataRow() = VATBreakdownTable.Select("vat_rate=" & Transaction("vat_rate"))
                    ' The total uses the line total plus its discount value. For example, 9 and 1
                    ' add 10.
                    Selected(0)("sales_total") = Selected(0)("sales_total") + (Transaction("line_total") + Transaction("discount_value"))
                Else
                    Dim vat As DataRow = VATBreakdownTable.NewRow()
                    vat("vat_rate") = Transaction("vat_rate")
                    vat("sales_total") = Transaction("line_total") + Transaction("discount_value")
                    VATBreakdownTable.Rows.Add(vat)
                End If
            Next

            Dim vatAmount As Decimal
            For Each vatline As DataRow In VATBreakdownTable.Rows
                If reports.ds.Tables("settings").Rows(0)("till_vat_inclusive") = True Then
                    ' Prices include VAT, so the VAT inside the total is extracted. For example,
                    ' 120 at 20% gives 120 − 120/1.2 = 20.
                    vatAmount = ((vatline("sales_total") - (vatline("sales_total") / (1 + (vatline("vat_rate") * 0.01)))) * 100) / 100
                Else
                    ' Prices exclude VAT, so VAT is added on top. For example, 100 at 20% gives
                    ' 100 × 1.2 − 100 = 20.
                    vatAmount = (((vatline("sales_total") * (1 + (vatline("vat_rate") / 100))) - vatline("sales_total")) * 100) / 100
                End If
                ' The transaction's percentage discount is applied, and formatting to two decimals
                ' rounds the result. For example, 20 with a 10% discount becomes 18.00.
                vatAmount = String.Format("{0:f}", (vatAmount * (1 - (RequiredTransaction("transaction_discount") / 100))))
                vatline("vat_content_total") = vatAmount
            Next

        End Sub

    End Class


End Class
