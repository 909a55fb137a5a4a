' Synchronises the terminal's local Access database with this site's tables on a head-office SQL
' Server, running on the HQWorker background thread. HQWorker_DoWork first reads the site's
' SatelliteUpdates queue and applies each pending update type (0 to 4) to local stock, UD
' settings, customers and accounts. It deletes a type's queue entries once that type has been
' written locally. It then reads SatelliteInfo, and when an upload is requested it marks the
' upload in progress, sends the local settings, empties the site's server tables and bulk-copies
' the local tables into them. Finally it records the upload time and the last transaction ID.
' BindInList builds the parameterised IN lists for both the OLE DB and SqlClient queries, and the
' work relies on shared class state: the ds DataSet's hq_settings and settings tables, the path
' value and WriteSysLog, which logs each step.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Partial Public Class terminal_screen

    ''' <summary>
    ''' Nearly everything runs inside one Try, so the first exception abandons every later step of
    ''' this pass and logs the full exception text. A type's queue entries are deleted only after
    ''' its local write has gone through, so a failure part-way leaves them in SatelliteUpdates.
    ''' </summary>
    Private Sub HQWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles HQWorker.DoWork

        ' The local database lives under the application path and is reached through the Jet OLE
        ' DB provider. It is never opened explicitly here; each data adapter opens and closes it
        ' around its own Fill or Update.
        Dim Conn As New OleDb.OleDbConnection("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & path & "\Database\epos-db.mdb")
        Dim Crypto As New GeneralFunctions.CryptBase64
        ' All head-office connection values come from the first row of hq_settings in the shared
        ' ds DataSet, which must already be loaded. A missing table or row throws here, before the
        ' Try, so WriteSysLog does not record it.
        Dim ServerName As String = ds.Tables("hq_settings").Rows(0).Item("server_address")
        Dim NetworkID As String = ds.Tables("hq_settings").Rows(0).Item("network_id")
        ' The stored network password is passed through DecodeString before use; the server
        ' address, network ID and site ID are used as stored.
        Dim NetworkPassword As String = Crypto.DecodeString(ds.Tables("hq_settings").Rows(0).Item("network_password"))
        Dim SatelliteID As String = ds.Tables("hq_settings").Rows(0).Item("site_id")
        ' Catalogue and login names are derived from the IDs. With network ID N1 and site ID 7,
        ' the catalogue is EE_MS_N1 and the login is EE_MS_N1_7. The same string is reused later
        ' by SqlBulkCopy, which opens its own connection from it.
        Dim strConn As String = "Data Source=" & ServerName & ",9774; Initial Catalog=EE_MS_" & NetworkID & "; User ID=EE_MS_" & NetworkID & "_" & SatelliteID & "; Password=" & NetworkPassword & ";"
        Dim SQLConn As New Data.SqlClient.SqlConnection(strConn)
        Dim dtSatelliteUpdates As New DataTable
        Dim dtMirrorTransactions As New DataTable
        ' Several of these tables hold data other than their names suggest: dtMirrorTerminals
        ' holds local stock rows, dtMirrorSessions holds local ud_settings rows, and
        ' dtMirrorSatelliteTransactions holds the server's UD settings rows.
        Dim dtMirrorTerminals As New DataTable
        Dim dtMirrorSessions As New DataTable
        Dim dtMirrorUsers As New DataTable
        Dim dtMirrorDepartments As New DataTable
        Dim dtSatelliteStock As New DataTable
        Dim dtMirrorSuppliers As New DataTable
        Dim dtMirrorAccounts As New DataTable
        Dim dtMirrorSatelliteInfo As New DataTable
        Dim dtMirrorSatelliteTransactions As New DataTable
        Dim dtMirrorSatelliteAccounts As New DataTable
        Dim dtMirrorCustomers As New DataTable
        Dim dtMirrorSatelliteCustomers As New DataTable
        Dim daEposDB As OleDb.OleDbDataAdapter
        Dim daSatelliteDB As SqlClient.SqlDataAdapter
        Dim EposCommand As OleDb.OleDbCommand
        Dim SatelliteCommand As SqlClient.SqlCommand
        ' Holds the queued record IDs for whichever update type is being applied. It is cleared
        ' before each type and passed to BindInList for both the local and the server query.
        Dim RecordIDs As New System.Collections.Generic.List(Of Object)
        Dim cbChangeSet As OleDb.OleDbCommandBuilder
        Dim QueryText As String
        Dim QueryString As SqlClient.SqlCommand
        Dim UpdateRecords As DataRow()
        Dim SB As System.Text.StringBuilder
        Dim UpdateTransactions As DataTable
        Dim UpdateLines As DataTable
        Dim UpdateAccounts As DataTable
        ' Start time of this pass, read again after the upload to work out how long to wait before
        ' clearing the in-progress flag.
        Dim LoopStamp As DateTime = Now

        Try
            '-- Stock updates --
            QueryText = "SELECT * FROM SatelliteUpdates WHERE SatelliteID = " & SatelliteID
            ' Reads this site's whole update queue once. Each update type below then filters this
            ' one in-memory copy by UpdateType instead of querying the server again.
            daSatelliteDB = New SqlClient.SqlDataAdapter(QueryText, SQLConn)
            daSatelliteDB.Fill(dtSatelliteUpdates)
            ' Type 0 entries: each RecordID names a stock item whose whole local row is replaced
            ' by the server copy.
            UpdateRecords = dtSatelliteUpdates.Select("UpdateType=0")
            SB = New System.Text.StringBuilder

            If UpdateRecords.Length > 0 Then
                '-- Full stock update
                WriteSysLog("<HO> HO stock updates pending.  Starting stock record update...")
                RecordIDs.Clear()
                For Each UpdateRow As DataRow In UpdateRecords
                    ' SB only builds the quoted list for the log line. RecordIDs receives each ID
                    ' as a string, and appending "" also turns a DBNull into an empty string.
                    SB.Append("'" & UpdateRow.Item("RecordID") & "',")
                    RecordIDs.Add(UpdateRow.Item("RecordID") & "")
                Next
                ' The loop always leaves one trailing comma, and this block runs only with at
                ' least one entry, so there is always a character to drop. For example, '12','15',
                ' becomes '12','15'.
                SB.Remove(SB.Length - 1, 1)
                WriteSysLog("<HO> Update.Stock.FullRow (" & SB.ToString & ")")

                EposCommand = New OleDb.OleDbCommand("", Conn)
                ' The local and server queries use the same ID list, but each command gets its own
                ' parameter objects from BindInList, because a parameter can belong to only one
                ' command.
                EposCommand.CommandText = "SELECT * FROM stock WHERE item_id IN (" & BindInList(EposCommand, RecordIDs, "@RecordID") & ")"
                daEposDB = New OleDb.OleDbDataAdapter(EposCommand)
                dtMirrorTerminals.Rows.Clear()
                daEposDB.Fill(dtMirrorTerminals)

                SatelliteCommand = New SqlClient.SqlCommand("", SQLConn)
                SatelliteCommand.CommandText = "SELECT * FROM Satellite" & SatelliteID & "Stock WHERE item_id IN (" & BindInList(SatelliteCommand, RecordIDs, "@RecordID") & ")"
                daSatelliteDB = New SqlClient.SqlDataAdapter(SatelliteCommand)
                daSatelliteDB.Fill(dtSatelliteStock)

                ' The command builder must exist before Update so the adapter can generate DELETE
                ' and INSERT statements from the SELECT. It can do so only if the selected columns
                ' include the table's key.
                cbChangeSet = New OleDb.OleDbCommandBuilder(daEposDB)
                ' This is a full replacement. Every matched local row is marked deleted, then each
                ' server row is switched to Added and imported. ImportRow keeps the row state, so
                ' without SetAdded the copies would be Unchanged and never inserted. A queued item
                ' that is missing from the server table ends up deleted locally.
                For Each R As DataRow In dtMirrorTerminals.Rows
                    R.Delete()
                Next
                For Each R As DataRow In dtSatelliteStock.Rows
                    ' SetAdded is allowed only on Unchanged rows, which holds here because the
                    ' rows were just filled.
                    R.SetAdded()
                    dtMirrorTerminals.ImportRow(R)
                Next
                daEposDB.Update(dtMirrorTerminals)

                ' Clears this site's type 0 entries from the queue. The connection is opened only
                ' around this statement because the adapters above manage it themselves.
                QueryText = "DELETE FROM SatelliteUpdates WHERE SatelliteID = " & SatelliteID & " AND UpdateType = 0"
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                WriteSysLog("<HO> Remove.UpdateRecords.Type0")
                SQLConn.Open()
                QueryString.ExecuteNonQuery()
                SQLConn.Close()
                WriteSysLog("<HO> HO Full stock record updates completed.")
            End If

            ' Type 1 entries: only the item_udkey column of each listed stock item is copied from
            ' the server; all other local stock columns are kept.
            UpdateRecords = dtSatelliteUpdates.Select("UpdateType=1")
            If UpdateRecords.Length > 0 Then
                '-- UD assignments only.
                WriteSysLog("<HO> HO stock updates pending.  Starting stock record update...")
                SB.Length = 0
                RecordIDs.Clear()
                For Each UpdateRow As DataRow In UpdateRecords
                    SB.Append("'" & UpdateRow.Item("RecordID") & "',")
                    RecordIDs.Add(UpdateRow.Item("RecordID") & "")
                Next
                SB.Remove(SB.Length - 1, 1)
                WriteSysLog("<HO> Update.Stock.UDAssignments (" & SB.ToString & ")")

                EposCommand = New OleDb.OleDbCommand("", Conn)
                EposCommand.CommandText = "SELECT * FROM stock WHERE item_id IN (" & BindInList(EposCommand, RecordIDs, "@RecordID") & ")"
                daEposDB = New OleDb.OleDbDataAdapter(EposCommand)
                ' dtMirrorTerminals and dtSatelliteStock may still hold rows from the type 0 step
                ' of the same pass, so both are emptied before refilling; their columns stay as
                ' they were.
                dtMirrorTerminals.Rows.Clear()
                daEposDB.Fill(dtMirrorTerminals)
                dtSatelliteStock.Rows.Clear()
                SatelliteCommand = New SqlClient.SqlCommand("", SQLConn)
                SatelliteCommand.CommandText = "SELECT * FROM Satellite" & SatelliteID & "Stock WHERE item_id IN (" & BindInList(SatelliteCommand, RecordIDs, "@RecordID") & ")"
                daSatelliteDB = New SqlClient.SqlDataAdapter(SatelliteCommand)
                daSatelliteDB.Fill(dtSatelliteStock)

                cbChangeSet = New OleDb.OleDbCommandBuilder(daEposDB)
                For Each R As DataRow In dtMirrorTerminals.Rows
                    ' The key is copied only when exactly one server row has the same item_id.
                    ' Local items with no server match, or with more than one, keep their current
                    ' item_udkey.
                    If dtSatelliteStock.Select("item_id='" & R.Item("item_id") & "'").Length = 1 Then
                        R.Item("item_udkey") = dtSatelliteStock.Select("item_id='" & R.Item("item_id") & "'")(0).Item("item_udkey")
                    End If
                Next
                ' Only rows whose key was assigned become Modified and produce UPDATE statements;
                ' the other rows stay Unchanged and are skipped.
                daEposDB.Update(dtMirrorTerminals)

                QueryText = "DELETE FROM SatelliteUpdates WHERE SatelliteID = " & SatelliteID & " AND UpdateType = 1"
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                WriteSysLog("<HO> Remove.UpdateRecords.Type1")
                SQLConn.Open()
                QueryString.ExecuteNonQuery()
                SQLConn.Close()
                WriteSysLog("<HO> HO UD assignment updates completed.")
            End If

            ' Type 2 entries: UD set definitions matched on ud_set_id. Here the IDs go into
            ' RecordIDs as the raw column values rather than as strings.
            UpdateRecords = dtSatelliteUpdates.Select("UpdateType=2")
            If UpdateRecords.Length > 0 Then
                '-- UD set updates.
                WriteSysLog("<HO> HO UD set updates pending.  Starting UD set update...")
                SB.Length = 0
                RecordIDs.Clear()
                For Each UpdateRow As DataRow In UpdateRecords
                    SB.Append(UpdateRow.Item("RecordID") & ",")
                    RecordIDs.Add(UpdateRow.Item("RecordID"))
                Next
                SB.Remove(SB.Length - 1, 1)
                WriteSysLog("<HO> Update.UDSets (" & SB.ToString & ")")

                EposCommand = New OleDb.OleDbCommand("", Conn)
                EposCommand.CommandText = "SELECT * FROM ud_settings WHERE ud_set_id IN (" & BindInList(EposCommand, RecordIDs, "@RecordID") & ")"
                daEposDB = New OleDb.OleDbDataAdapter(EposCommand)
                dtMirrorSessions.Rows.Clear()
                daEposDB.Fill(dtMirrorSessions)
                SatelliteCommand = New SqlClient.SqlCommand("", SQLConn)
                SatelliteCommand.CommandText = "SELECT * FROM Satellite" & SatelliteID & "UDSettings WHERE ud_set_id IN (" & BindInList(SatelliteCommand, RecordIDs, "@RecordID") & ")"
                daSatelliteDB = New SqlClient.SqlDataAdapter(SatelliteCommand)
                daSatelliteDB.Fill(dtMirrorSatelliteTransactions)

                cbChangeSet = New OleDb.OleDbCommandBuilder(daEposDB)
                ' For each local set with exactly one server match, the set name and the twenty
                ' slot names name_1 to name_20 are overwritten. Both tables must have all twenty
                ' columns or the assignment throws. The matching server row is looked up again for
                ' every column.
                For Each R As DataRow In dtMirrorSessions.Rows
                    If dtMirrorSatelliteTransactions.Select("ud_set_id='" & R.Item("ud_set_id") & "'").Length = 1 Then
                        R.Item("ud_set_name") = dtMirrorSatelliteTransactions.Select("ud_set_id='" & R.Item("ud_set_id") & "'")(0).Item("ud_set_name")
                        For i = 1 To 20
                            R.Item("name_" & i) = dtMirrorSatelliteTransactions.Select("ud_set_id='" & R.Item("ud_set_id") & "'")(0).Item("name_" & i)
                        Next
                    End If
                Next
                daEposDB.Update(dtMirrorSessions)

                QueryText = "DELETE FROM SatelliteUpdates WHERE SatelliteID = " & SatelliteID & " AND UpdateType = 2"
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                WriteSysLog("<HO> Remove.UpdateRecords.Type2")
                SQLConn.Open()
                QueryString.ExecuteNonQuery()
                SQLConn.Close()
                WriteSysLog("<HO> HO UD name updates completed.")
            End If

            ' Type 3 entries: customer rows are replaced whole by account number, using the same
            ' delete-then-import pattern as type 0, so a queued number missing on the server
            ' removes the local customer.
            UpdateRecords = dtSatelliteUpdates.Select("UpdateType=3")
            If UpdateRecords.Length > 0 Then
                '-- Full customer table update
                WriteSysLog("<HO> HO customer record updates pending.  Starting customer record update...")
                SB.Length = 0
                RecordIDs.Clear()
                For Each UpdateRow As DataRow In UpdateRecords
                    SB.Append(UpdateRow.Item("RecordID") & ",")
                    RecordIDs.Add(UpdateRow.Item("RecordID"))
                Next
                SB.Remove(SB.Length - 1, 1)
                WriteSysLog("<HO> Update.Customer.FullRow (" & SB.ToString & ")")

                EposCommand = New OleDb.OleDbCommand("", Conn)
                EposCommand.CommandText = "SELECT * FROM customers WHERE customer_acc_number IN (" & BindInList(EposCommand, RecordIDs, "@RecordID") & ")"
                daEposDB = New OleDb.OleDbDataAdapter(EposCommand)
                dtMirrorCustomers.Rows.Clear()
                daEposDB.Fill(dtMirrorCustomers)

                SatelliteCommand = New SqlClient.SqlCommand("", SQLConn)
                SatelliteCommand.CommandText = "SELECT * FROM Satellite" & SatelliteID & "Customers WHERE customer_acc_number IN (" & BindInList(SatelliteCommand, RecordIDs, "@RecordID") & ")"
                daSatelliteDB = New SqlClient.SqlDataAdapter(SatelliteCommand)
                daSatelliteDB.Fill(dtMirrorSatelliteCustomers)

                cbChangeSet = New OleDb.OleDbCommandBuilder(daEposDB)
                For Each R As DataRow In dtMirrorCustomers.Rows
                    R.Delete()
                Next
                For Each R As DataRow In dtMirrorSatelliteCustomers.Rows
                    R.SetAdded()
                    dtMirrorCustomers.ImportRow(R)
                Next
                daEposDB.Update(dtMirrorCustomers)

                QueryText = "DELETE FROM SatelliteUpdates WHERE SatelliteID = " & SatelliteID & " AND UpdateType = 3"
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                WriteSysLog("<HO> Remove.UpdateRecords.Type3")
                SQLConn.Open()
                QueryString.ExecuteNonQuery()
                SQLConn.Close()
                WriteSysLog("<HO> HO Customer record updates completed.")
            End If

            ' Type 4 entries name server account rows by transaction_id. These rows are only
            ' appended to the local accounts table; no local row is changed or deleted.
            UpdateRecords = dtSatelliteUpdates.Select("UpdateType=4")
            If UpdateRecords.Length > 0 Then
                '-- New transaction account additions.
                WriteSysLog("<HO> HO Account record additions pending.  Starting account record addition...")
                SB.Length = 0
                RecordIDs.Clear()
                For Each UpdateRow As DataRow In UpdateRecords
                    SB.Append(UpdateRow.Item("RecordID") & ",")
                    RecordIDs.Add(UpdateRow.Item("RecordID"))
                Next
                SB.Remove(SB.Length - 1, 1)
                WriteSysLog("<HO> Update.Accounts.AddTxn (" & SB.ToString & ")")

                SatelliteCommand = New SqlClient.SqlCommand("", SQLConn)
                SatelliteCommand.CommandText = "SELECT * FROM Satellite" & SatelliteID & "Accounts WHERE transaction_id IN (" & BindInList(SatelliteCommand, RecordIDs, "@RecordID") & ")"
                daSatelliteDB = New SqlClient.SqlDataAdapter(SatelliteCommand)
                daSatelliteDB.Fill(dtMirrorSatelliteAccounts)

                ' Each server row gets its own adapter, whose SELECT on that row's customer
                ' account number supplies the schema for the command builder's INSERT. The
                ' existing rows it loads stay Unchanged, so Update inserts only the imported row.
                ' Three queued rows therefore run three separate fill-and-insert rounds.
                For Each R As DataRow In dtMirrorSatelliteAccounts.Rows
                    daEposDB = New OleDb.OleDbDataAdapter("SELECT * FROM accounts WHERE customer_acc_number = ?", Conn)
                    ' OLE DB binds the ? placeholder by position, so the parameter name here is
                    ' only a label.
                    daEposDB.SelectCommand.Parameters.AddWithValue("@customer_acc_number", R.Item("customer_acc_number"))
                    dtMirrorAccounts.Rows.Clear()
                    daEposDB.Fill(dtMirrorAccounts)
                    cbChangeSet = New OleDb.OleDbCommandBuilder(daEposDB)
                    R.SetAdded()
                    dtMirrorAccounts.ImportRow(R)
                    daEposDB.Update(dtMirrorAccounts)
                Next

                QueryText = "DELETE FROM SatelliteUpdates WHERE SatelliteID = " & SatelliteID & " AND UpdateType = 4"
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                WriteSysLog("<HO> Remove.UpdateRecords.Type4")
                SQLConn.Open()
                QueryString.ExecuteNonQuery()
                SQLConn.Close()
                WriteSysLog("<HO> HO Account record additions completed.")
            End If

            '-- Modifiable tables --
            QueryText = "SELECT * FROM SatelliteInfo WHERE SatelliteID = " & SatelliteID
            ' Reads this site's info row. Rows(0) assumes one exists; if none does, the exception
            ' is logged by the catch block and the upload is skipped.
            daSatelliteDB = New SqlClient.SqlDataAdapter(QueryText, SQLConn)
            daSatelliteDB.Fill(dtMirrorSatelliteInfo)

            ' The upload runs only when SatelliteUploadRequest is true; the comparison depends on
            ' late binding of the column value.
            If dtMirrorSatelliteInfo.Rows(0).Item("SatelliteUploadRequest") = True Then
                '-- Upload request received, start the upload.
                WriteSysLog("<HO> HO upload request received.  Starting upload of terminal data...")

                ' Sets UploadInProgress and clears SatelliteUploadRequest in the same statement,
                ' so a later pass reading the request flag will not start the upload again. The
                ' same statement copies the local business settings into the info row.
                QueryText = "UPDATE SatelliteInfo SET UploadInProgress = 'TRUE', " & _
                                                     "SatelliteUploadRequest = 'FALSE', " & _
                                                     "SatelliteBusinessName = @BusinessName, " & _
                                                     "SatelliteAddress = @BusinessAddress, " & _
                                                     "SatelliteCustomFieldName1 = @CustomFieldName1, " & _
                                                     "SatelliteCustomFieldName2 = @CustomFieldName2, " & _
                                                     "SatelliteCustomFieldName3 = @CustomFieldName3, " & _
                                                     "SatelliteCustomFieldSize1 = @CustomFieldSize1, " & _
                                                     "SatelliteCustomFieldSize2 = @CustomFieldSize2, " & _
                                                     "SatelliteCustomFieldSize3 = @CustomFieldSize3, " & _
                                                     "SatelliteEmail = @BusinessEmail, " & _
                                                     "SatelliteWebsite = @BusinessWebsite, " & _
                                                     "SatelliteDefaultTaxRate = @DefaultTaxRate, " & _
                                                     "SatelliteTaxNumber = @TaxNumber, " & _
                                                     "SatelliteTaxInclusive = @TaxInclusive, " & _
                                                     "SatelliteCustomPayName1 = @CustomPayName1 " & _
                                          "WHERE SatelliteID = " & SatelliteID
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                ' Values come from the first row of the shared settings table. Appending "" turns
                ' each value into a string, so DBNull settings arrive as empty strings and numeric
                ' settings such as field sizes and tax rate are sent as text.
                With ds.Tables("settings").Rows(0)
                    QueryString.Parameters.AddWithValue("@BusinessName", .Item("business_name") & "")
                    QueryString.Parameters.AddWithValue("@BusinessAddress", .Item("business_address") & "")
                    QueryString.Parameters.AddWithValue("@CustomFieldName1", .Item("custom_field_name_1") & "")
                    QueryString.Parameters.AddWithValue("@CustomFieldName2", .Item("custom_field_name_2") & "")
                    QueryString.Parameters.AddWithValue("@CustomFieldName3", .Item("custom_field_name_3") & "")
                    QueryString.Parameters.AddWithValue("@CustomFieldSize1", .Item("custom_field_length_1") & "")
                    QueryString.Parameters.AddWithValue("@CustomFieldSize2", .Item("custom_field_length_2") & "")
                    QueryString.Parameters.AddWithValue("@CustomFieldSize3", .Item("custom_field_length_3") & "")
                    QueryString.Parameters.AddWithValue("@BusinessEmail", .Item("business_email") & "")
                    QueryString.Parameters.AddWithValue("@BusinessWebsite", .Item("business_website") & "")
                    QueryString.Parameters.AddWithValue("@DefaultTaxRate", .Item("default_tax_rate") & "")
                    QueryString.Parameters.AddWithValue("@TaxNumber", .Item("business_vat") & "")
                    QueryString.Parameters.AddWithValue("@TaxInclusive", .Item("till_vat_inclusive") & "")
                    QueryString.Parameters.AddWithValue("@CustomPayName1", .Item("custom_pay_name_1") & "")
                End With
                WriteSysLog("<HO> Set.UploadInProgressBit.True")
                WriteSysLog("<HO> Upload.LocalSettingsData")
                SQLConn.Open()
                QueryString.ExecuteNonQuery()
                SQLConn.Close()

                '-- Set up the query string.
                QueryText = "Truncate Table Satellite" & SatelliteID & "Stock"
                ' The site's server tables are emptied before the bulk copy so that the uploaded
                ' rows replace their contents rather than adding to them. One connection stays
                ' open across all the truncates.
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                SQLConn.Open()
                WriteSysLog("<HO> Truncate.Stock")
                QueryString.ExecuteNonQuery()
                QueryText = "Truncate Table Satellite" & SatelliteID & "UDSettings"
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                WriteSysLog("<HO> Truncate.UDSettings")
                QueryString.ExecuteNonQuery()
                QueryText = "Truncate Table Satellite" & SatelliteID & "Suppliers"
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                WriteSysLog("<HO> Truncate.Suppliers")
                QueryString.ExecuteNonQuery()
                QueryText = "Truncate Table Satellite" & SatelliteID & "Departments"
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                WriteSysLog("<HO> Truncate.Departments")
                QueryString.ExecuteNonQuery()
                QueryText = "Truncate Table Satellite" & SatelliteID & "Users"
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                WriteSysLog("<HO> Truncate.Users")
                QueryString.ExecuteNonQuery()
                QueryText = "Truncate Table Satellite" & SatelliteID & "Customers"
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                WriteSysLog("<HO> Truncate.Customers")
                QueryString.ExecuteNonQuery()
                QueryText = "Truncate Table Satellite" & SatelliteID & "Accounts"
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                WriteSysLog("<HO> Truncate.Accounts")
                QueryString.ExecuteNonQuery()
                ' Transactions are emptied only when no earlier upload recorded a
                ' LastTransactionID (null or 0). Otherwise the server keeps its earlier
                ' transactions and only newer ones are appended below. The ElseIf runs only for
                ' non-null values, so the comparison with 0 never meets DBNull.
                If IsDBNull(dtMirrorSatelliteInfo.Rows(0).Item("LastTransactionID")) Then
                    QueryText = "Truncate Table Satellite" & SatelliteID & "Transactions"
                    QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                    WriteSysLog("<HO> Truncate.Transactions")
                    QueryString.ExecuteNonQuery()
                ElseIf dtMirrorSatelliteInfo.Rows(0).Item("LastTransactionID") = 0 Then
                    QueryText = "Truncate Table Satellite" & SatelliteID & "Transactions"
                    QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                    WriteSysLog("<HO> Truncate.Transactions")
                    QueryString.ExecuteNonQuery()
                End If
                SQLConn.Close()

                '-- Create a bulk copy command.
                Using TableWriter As New SqlClient.SqlBulkCopy(strConn)
                ' One bulk copier is reused for every table. The timeout is in seconds, so each
                ' WriteToServer call may take up to ten minutes.
                TableWriter.BulkCopyTimeout = 600

                '-- Stock
                daEposDB = New OleDb.OleDbDataAdapter("SELECT * FROM stock", Conn)
                ' For each table, columns are mapped by name so the local column order need not
                ' match the server's. The mappings are cleared first because they persist from the
                ' previous table. A local column with no matching server column makes
                ' WriteToServer throw.
                dtMirrorTerminals.Rows.Clear()
                daEposDB.Fill(dtMirrorTerminals)
                TableWriter.ColumnMappings.Clear()
                For Each aColumn As DataColumn In dtMirrorTerminals.Columns
                    TableWriter.ColumnMappings.Add(aColumn.ColumnName, aColumn.ColumnName)
                Next
                TableWriter.DestinationTableName = "Satellite" & SatelliteID & "Stock"
                WriteSysLog("<HO> Upload.StockData")
                TableWriter.WriteToServer(dtMirrorTerminals)

                '-- UD_Settings
                daEposDB = New OleDb.OleDbDataAdapter("SELECT * FROM ud_settings", Conn)
                dtMirrorSessions.Rows.Clear()
                daEposDB.Fill(dtMirrorSessions)
                TableWriter.ColumnMappings.Clear()
                For Each aColumn As DataColumn In dtMirrorSessions.Columns
                    TableWriter.ColumnMappings.Add(aColumn.ColumnName, aColumn.ColumnName)
                Next
                TableWriter.DestinationTableName = "Satellite" & SatelliteID & "UDSettings"
                WriteSysLog("<HO> Upload.UDSettingsData")
                TableWriter.WriteToServer(dtMirrorSessions)

                '-- Suppliers.
                daEposDB = New OleDb.OleDbDataAdapter("SELECT * FROM suppliers", Conn)
                ' The suppliers, departments and users tables were not used earlier in the pass,
                ' so they are filled without clearing. The stock, UD settings, customers and
                ' accounts tables may hold rows from the update phase and are cleared first.
                daEposDB.Fill(dtMirrorSuppliers)
                TableWriter.ColumnMappings.Clear()
                For Each aColumn As DataColumn In dtMirrorSuppliers.Columns
                    TableWriter.ColumnMappings.Add(aColumn.ColumnName, aColumn.ColumnName)
                Next
                TableWriter.DestinationTableName = "Satellite" & SatelliteID & "Suppliers"
                WriteSysLog("<HO> Upload.SupplierData")
                TableWriter.WriteToServer(dtMirrorSuppliers)

                '-- Departments
                daEposDB = New OleDb.OleDbDataAdapter("SELECT * FROM departments", Conn)
                daEposDB.Fill(dtMirrorDepartments)
                TableWriter.ColumnMappings.Clear()
                For Each aColumn As DataColumn In dtMirrorDepartments.Columns
                    TableWriter.ColumnMappings.Add(aColumn.ColumnName, aColumn.ColumnName)
                Next
                TableWriter.DestinationTableName = "Satellite" & SatelliteID & "Departments"
                WriteSysLog("<HO> Upload.DepartmentData")
                TableWriter.WriteToServer(dtMirrorDepartments)

                '-- Customers
                daEposDB = New OleDb.OleDbDataAdapter("SELECT * FROM customers", Conn)
                dtMirrorCustomers.Rows.Clear()
                daEposDB.Fill(dtMirrorCustomers)
                TableWriter.ColumnMappings.Clear()
                For Each aColumn As DataColumn In dtMirrorCustomers.Columns
                    TableWriter.ColumnMappings.Add(aColumn.ColumnName, aColumn.ColumnName)
                Next
                TableWriter.DestinationTableName = "Satellite" & SatelliteID & "Customers"
                WriteSysLog("<HO> Upload.CustomerData")
                TableWriter.WriteToServer(dtMirrorCustomers)

                '-- Users
                daEposDB = New OleDb.OleDbDataAdapter("SELECT * FROM users", Conn)
                daEposDB.Fill(dtMirrorUsers)
                TableWriter.ColumnMappings.Clear()
                For Each aColumn As DataColumn In dtMirrorUsers.Columns
                    TableWriter.ColumnMappings.Add(aColumn.ColumnName, aColumn.ColumnName)
                Next
                TableWriter.DestinationTableName = "Satellite" & SatelliteID & "Users"
                WriteSysLog("<HO> Upload.UsersData")
                TableWriter.WriteToServer(dtMirrorUsers)

                daEposDB = New OleDb.OleDbDataAdapter("SELECT * FROM accounts", Conn)
                dtMirrorAccounts.Rows.Clear()
                daEposDB.Fill(dtMirrorAccounts)
                TableWriter.ColumnMappings.Clear()
                For Each aColumn As DataColumn In dtMirrorAccounts.Columns
                    TableWriter.ColumnMappings.Add(aColumn.ColumnName, aColumn.ColumnName)
                Next
                TableWriter.DestinationTableName = "Satellite" & SatelliteID & "Accounts"
                WriteSysLog("<HO> Upload.AccountsData")
                TableWriter.WriteToServer(dtMirrorAccounts)

                ' With no recorded ID, every local transaction is read; otherwise only those after
                ' it. Ordering by transaction_id puts the highest ID in the last row.
                If IsDBNull(dtMirrorSatelliteInfo.Rows(0).Item("LastTransactionID")) Then
                    daEposDB = New OleDb.OleDbDataAdapter("SELECT * FROM transactions ORDER BY transaction_id", Conn)
                Else
                    daEposDB = New OleDb.OleDbDataAdapter("SELECT * FROM transactions WHERE transaction_id > ? ORDER BY transaction_id", Conn)
                    daEposDB.SelectCommand.Parameters.AddWithValue("@LastTransactionID", dtMirrorSatelliteInfo.Rows(0).Item("LastTransactionID"))
                End If
                daEposDB.Fill(dtMirrorTransactions)
                TableWriter.ColumnMappings.Clear()

                For Each aColumn As DataColumn In dtMirrorTransactions.Columns
                    TableWriter.ColumnMappings.Add(aColumn.ColumnName, aColumn.ColumnName)
                Next

                ' Stays 0 when no transactions were read, which selects the final UPDATE that
                ' leaves the stored LastTransactionID unchanged.
                Dim LastTransactionID As Integer = 0

                If dtMirrorTransactions.Rows.Count > 0 Then
                    ' Example: stored ID 500 and local transactions 501 to 540 give 40 uploaded
                    ' rows and a new LastTransactionID of 540.
                    LastTransactionID = CInt(dtMirrorTransactions.Rows(dtMirrorTransactions.Rows.Count - 1).Item("transaction_id"))
                    TableWriter.DestinationTableName = "Satellite" & SatelliteID & "Transactions"
                    WriteSysLog("<HO> Upload.TransactionData")
                    TableWriter.WriteToServer(dtMirrorTransactions)
                End If
                TableWriter.Close()

                ' Both forms of the final update stamp the server time and clear the in-progress
                ' flag. Only the second moves LastTransactionID forward.
                If LastTransactionID = 0 Then
                    QueryText = "UPDATE SatelliteInfo SET SatelliteUploadStamp = GetDate(), " & _
                                                          "UploadInProgress = 'FALSE' " & _
                                 "WHERE SatelliteID = " & SatelliteID
                Else
                    QueryText = "UPDATE SatelliteInfo SET SatelliteUploadStamp = GetDate(), " & _
                                                          "UploadInProgress = 'FALSE', " & _
                                                          "LastTransactionID = " & LastTransactionID & " " & _
                                 "WHERE SatelliteID = " & SatelliteID
                End If
                ' DateDiff counts the second boundaries crossed since LoopStamp, and the thread
                ' then sleeps that long again. A pass that took 45 seconds waits another 45 before
                ' the flag clears, about 90 seconds after the start.
                Dim LoopRuntime As Integer = DateDiff(DateInterval.Second, LoopStamp, Now)
                If LoopRuntime > 0 Then Threading.Thread.Sleep(LoopRuntime * 1000)
                QueryString = New SqlClient.SqlCommand(QueryText, SQLConn)
                WriteSysLog("<HO> Set.UploadStamp")
                WriteSysLog("<HO> Set.UploadInProgressBit.False")
                If LastTransactionID > 0 Then WriteSysLog("<HO> Set.LastTransactionID (" & LastTransactionID & ")")
                SQLConn.Open()
                QueryString.ExecuteNonQuery()
                SQLConn.Close()
                End Using
            End If
        Catch exError As Exception
            ' ToString includes the exception type, message and stack trace. Closing here covers a
            ' failure between an Open and its Close above; Close on an already closed connection
            ' does nothing.
            WriteSysLog("<HO> Exception Report!" & vbNewLine & vbNewLine & exError.ToString)
            SQLConn.Close()
        End Try
    End Sub

    Private Function BindInList(ByVal Command As System.Data.Common.DbCommand, ByVal Values As System.Collections.Generic.List(Of Object), ByVal Prefix As String) As String
        Dim Names As New System.Collections.Generic.List(Of String)
        For i As Integer = 0 To Values.Count - 1
            Dim P As System.Data.Common.DbParameter = Command.CreateParameter()
            P.ParameterName = Prefix & i
            P.Value = Values(i)
            Command.Parameters.Add(P)
            ' OLE DB commands bind ? placeholders by position, so these parameters must be the
            ' first ones on the command for their order to match the IN list. Each caller builds a
            ' new command for this, so nothing is added before them.
            Names.Add(If(TypeOf Command Is OleDb.OleDbCommand, "?", P.ParameterName))
        Next
        Return String.Join(",", Names)
    End Function

End Class
