''' <summary>
''' A form that lists purchase orders and lets the user pick one, exposing the chosen order's id
''' through ReturnedPOID. On load it fills two tables, orders and suppliers, from the same Jet
''' database. It then builds one list row per order, resolving the supplier name by id and turning
''' the numeric state into a label. The select button reads the id kept in the chosen row's Tag and
''' closes the form, so the value is set by the time the form closes.
''' </summary>
Public Class po_select

    ''' <summary>
    ''' Untyped, so it holds an Object: the selected po_id, or Nothing when selection fails; the
    ''' exit button leaves it unchanged.
    ''' </summary>
    Friend ReturnedPOID

    Dim da_po As OleDb.OleDbDataAdapter
    Dim da_suppliers As OleDb.OleDbDataAdapter
    Dim con As New OleDb.OleDbConnection
    Dim sql As String

    Dim PurchaseOrders As New DataTable
    Dim Suppliers As New DataTable

    Private Sub po_select_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lv_po.Items.Clear()

        ' Only the first settings row is read: mode 1 opens the database over a network path built
        ' from server_ip, and any other value uses the local folder.
        If terminal_screen.ds.Tables("settings").Rows(0).Item("terminal_mode") = 1 Then
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & terminal_screen.ds.Tables("settings").Rows(0).Item("server_ip") & "/Database/epos-db.mdb"
        Else
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\epos-db.mdb"
        End If

        ' Descending po_id puts the highest id at the top of the list.
        sql = "SELECT po_id, po_number, po_time, po_supplier, po_state FROM purchase_orders ORDER BY po_id DESC"
        da_po = New OleDb.OleDbDataAdapter(sql, con)
        da_po.Fill(PurchaseOrders)

        sql = "SELECT supplier_id, supplier_name FROM suppliers"
        da_suppliers = New OleDb.OleDbDataAdapter(sql, con)
        da_suppliers.Fill(Suppliers)

        Dim row_PurchaseOrders As DataRow
        Dim lvi As ListViewItem
        Dim row_Suppliers() As DataRow

        For Each row_PurchaseOrders In PurchaseOrders.Rows

            lvi = New ListViewItem
            lvi.Text = row_PurchaseOrders.Item("po_number")
            lvi.SubItems.Add(row_PurchaseOrders.Item("po_time"))

            ' A po_supplier of 7 gives the filter "supplier_id=7"; zero matches and duplicate
            ' matches both fall to the placeholder.
            row_Suppliers = Suppliers.Select("supplier_id=" & row_PurchaseOrders.Item("po_supplier"))
            If row_Suppliers.Length = 1 Then
                lvi.SubItems.Add(row_Suppliers(0).Item("supplier_name"))
            Else
                lvi.SubItems.Add("Supplier Not Found!")
            End If

            ' States 0 to 4 are shaded green, 5 keeps the default colour, and any other value adds
            ' no state column.
            Select Case (row_PurchaseOrders.Item("po_state"))
                Case 0 : lvi.SubItems.Add("In Progress") : lvi.BackColor = Color.LightGreen
                Case 1 : lvi.SubItems.Add("Order Placed") : lvi.BackColor = Color.LightGreen
                Case 2 : lvi.SubItems.Add("Order Confirmed") : lvi.BackColor = Color.LightGreen
                Case 3 : lvi.SubItems.Add("Goods Dispatched") : lvi.BackColor = Color.LightGreen
                Case 4 : lvi.SubItems.Add("Goods Delivered") : lvi.BackColor = Color.LightGreen
                Case 5 : lvi.SubItems.Add("Order Closed")
            End Select

            ' Storing po_id in Tag lets the select button return it without another query.
            lvi.Tag = row_PurchaseOrders.Item("po_id")

            lv_po.Items.Add(lvi)

        Next

    End Sub

    Private Sub btn_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exit.Click
        Me.Close()
    End Sub

    Private Sub btn_select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_select.Click

        ' Only exactly one selected item yields an id.
        If lv_po.SelectedItems.Count = 1 Then
            ReturnedPOID = lv_po.SelectedItems(0).Tag
        Else
            ReturnedPOID = Nothing
        End If

        Me.Close()

    End Sub

End Class
