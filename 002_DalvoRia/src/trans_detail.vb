''' <summary>
''' Shows the Owner's selected transaction (accounts: a row of its "accounts" table; reports: a row
''' of its "transactions" table). From reports it also edits the custom data and reprints the A4
''' receipt of that saved transaction.
''' </summary>
Public Class trans_detail

    ''' <summary>
    ''' Copied from the Owner each time the form is shown. It stays Nothing when the Owner is
    ''' neither accounts nor reports.
    ''' </summary>
    Dim SelectedTransaction As DataRow

    ''' <summary>
    ''' VisibleChanged also fires on hide, which exits at once. On each show the three lists are
    ''' rebuilt from scratch.
    ''' </summary>
    Private Sub trans_detail_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        SelectedTransaction = Nothing
        If TypeOf Owner Is accounts Then SelectedTransaction = CType(Owner, accounts).SelectedTransaction
        If TypeOf Owner Is reports Then SelectedTransaction = CType(Owner, reports).SelectedTransaction
        btn_custom.Visible = TypeOf Owner Is reports
        btn_reprint.Visible = TypeOf Owner Is reports
        lv_totals.Items.Clear()
        lv_items.Items.Clear()
        lv_payments.Items.Clear()
        If IsNothing(SelectedTransaction) Then
            lv_totals.Items.Add("No transaction selected!")
            Exit Sub
        End If

        ' A field is shown only if the row's table has that column, so accounts and reports rows
        ' can show different sets. Labels drop the "transaction_" prefix and use proper case:
        ' "transaction_vat_value" becomes "Vat Value".
        For Each field As String In New String() {"transaction_id", "transaction_time", "transaction_type", "transaction_text", "transaction_user", "transaction_value", "transaction_discount_value", "transaction_charge_value", "transaction_vat_value", "customer_balance"}
            If SelectedTransaction.Table.Columns.Contains(field) Then
                lv_totals.Items.Add(StrConv(field.Replace("transaction_", "").Replace("_", " "), VbStrConv.ProperCase)).SubItems.Add(SelectedTransaction(field).ToString)
            End If
        Next

        ' Item lines as CreateItemTable reads them: 10 or 9 fields (code|desc|disc_text|qty|unit|
        ' total|vat|measure|disc_value[|note]) or 7 (code|desc|qty|unit|total|vat|measure).
        If Not IsDBNull(SelectedTransaction("transaction_items")) Then
            ' An empty or malformed entry splits into a field count other than 7, 9 or 10 and is
            ' silently skipped.
            For Each line As String In Split(SelectedTransaction("transaction_items"), ",")
                Dim f() As String = Split(line, "|")
                Dim item As ListViewItem = Nothing
                If f.Length = 9 Or f.Length = 10 Then
                    ' The columns are reordered to code, desc, qty, unit, total, vat, disc_text,
                    ' note. Measure and disc_value are not shown.
                    item = New ListViewItem(New String() {f(0), f(1), f(3), f(4), f(5), f(6), f(2), If(f.Length = 10, f(9), "")})
                ElseIf f.Length = 7 Then
                    item = New ListViewItem(New String() {f(0), f(1), f(2), f(3), f(4), f(5), "", ""})
                End If
                If Not IsNothing(item) Then lv_items.Items.Add(item)
            Next
        End If

        ' Payments are stored as "Type=amount,Type=amount".
        If Not IsDBNull(SelectedTransaction("transaction_payment_type")) Then
            For Each payment As String In Split(SelectedTransaction("transaction_payment_type"), ",")
                Dim p() As String = Split(payment, "=")
                ' An entry such as "Cash=10.00" shows as Cash / 10.00. Entries without exactly one
                ' "=" are dropped.
                If p.Length = 2 Then lv_payments.Items.Add(p(0)).SubItems.Add(p(1))
            Next
        End If
    End Sub

    Private Sub btn_custom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_custom.Click
        Dim f As New custom
        f.SavedTransactionMode = True
        ' The custom form is opened modally in saved-transaction mode for this row's ID.
        f.SavedTransactionID = SelectedTransaction("transaction_id")
        f.ShowDialog()
    End Sub

    Private Sub btn_reprint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_reprint.Click
        Dim r As New Global.DalvoRia.A4Receipt
        ' The receipt is rebuilt from the saved transaction by its ID, not from the lists on this
        ' form.
        r.SpecificTransactionID = SelectedTransaction("transaction_id")
        r.PrintReceipt()
    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

End Class
