Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Net.Sockets

''' <summary>
''' Holds the settings and connections that keep stock levels and prices in step between the local
''' stock database and one or two remote web databases reached over ODBC, optionally through SSH
''' tunnels. Initialise must run before SyncLocal or RunCustomQuery, since both read the fields,
''' connection strings and sync_settings table it loads. SyncLocal and RunCustomQuery share the
''' EEOnlineBusy flag so their work on the web servers does not overlap. SendNetSync hands a request
''' to another terminal over TCP instead of syncing directly.
''' </summary>
Public Class WebSync
    ''' <summary>
    ''' Settings for the first web server, copied from row 0 of sync_settings by Initialise; the
    ''' matching fields ending in 2 hold the same settings for the second server.
    ''' </summary>
    Friend ServerURL As String
    Friend DBName As String
    Dim TableName As String
    Dim Username As String
    Dim Password As String
    Dim PrimaryKeyField As String
    Dim IDField As String
    Dim LevelField As String
    Dim PriceField As String
    ''' <summary>
    ''' True when prices stored on the first web server include VAT; ComputePrice uses it to decide
    ''' whether to add or strip VAT.
    ''' </summary>
    Dim VATInclusive As Boolean
    Friend ServerURL2 As String
    Friend DBName2 As String
    Dim TableName2 As String
    Dim Username2 As String
    Dim Password2 As String
    Dim PrimaryKeyField2 As String
    Dim IDField2 As String
    Dim LevelField2 As String
    Dim PriceField2 As String
    Dim VATInclusive2 As Boolean
    ''' <summary>
    ''' One SSH username, password and port serve both tunnels; only the host differs.
    ''' </summary>
    Dim SSHEnable As Boolean
    Dim SSHUsername As String
    Dim SSHPassword As String
    Dim SSHPort As Integer
    ''' <summary>
    ''' Sessions are kept between calls so ConnectTunnels can disconnect a previous session before
    ''' opening a new one.
    ''' </summary>
    Dim SSHSession As Tamir.SharpSsh.jsch.Session
    Dim SSHSession2 As Tamir.SharpSsh.jsch.Session
    ''' <summary>
    ''' Last failure message; failing paths set it before returning False.
    ''' </summary>
    Friend ErrorText As String
    ''' <summary>
    ''' Filled by SendNetSync from the SYNC_OK reply.
    ''' </summary>
    Friend SyncTime As String
    Friend Progress As Integer
    Friend IsInitialised As Boolean
    ''' <summary>
    ''' True when at least one server has a level field configured; SyncLocal skips level updates
    ''' otherwise.
    ''' </summary>
    Friend LevelUpdateEnabled As Boolean

    'Define web sync data adapters
    Dim da_stock As OleDbDataAdapter
    ''' <summary>
    ''' Adapters are fields because WEB_MASTER fills them, attaches command builders and later calls
    ''' Update on the same objects.
    ''' </summary>
    Dim da_web_stock As OdbcDataAdapter
    Dim da_web_stock_2 As OdbcDataAdapter
    Dim da_web_sync As OleDbDataAdapter
    ''' <summary>
    ''' Holds sync_settings, local_stock, web_stock and web_stock_2. The tables persist between
    ''' calls and are emptied before each refill so rows do not pile up.
    ''' </summary>
    Dim ds As New DataSet
    Dim con As New OleDbConnection
    ''' <summary>
    ''' Both web connections are opened and closed around each command; their connection strings are
    ''' set in Initialise.
    ''' </summary>
    Dim web_con As New OdbcConnection
    Dim web_con2 As New OdbcConnection
    ''' <summary>
    ''' Shared scratch strings, reused by every method that builds a query.
    ''' </summary>
    Dim sql As String
    Dim sql2 As String
    Dim price_sql As String
    Dim price_sql2 As String
    ''' <summary>
    ''' Class-level counter reused by the wait loops in SyncLocal, RunCustomQuery and SendNetSync;
    ''' each loop resets it to 0 first.
    ''' </summary>
    Dim x As Integer
    ''' <summary>
    ''' SyncLocal and RunCustomQuery set this gate while they work and clear it before returning
    ''' once they have taken it.
    ''' </summary>
    Friend EEOnlineBusy As Boolean = False

    'Initialise paths and commands
    Public Function Initialise() As Boolean
        ' Loads sync_settings from the stock database, patches its schema on a local database,
        ' copies row 0 into the fields and builds both ODBC connection strings. Any exception
        ' leaves IsInitialised False and returns False with the message in ErrorText. Row 0 must
        ' exist and the columns read must be non-null, because the implicit conversions to String
        ' and Boolean throw on DBNull.
        Try
            IsInitialised = False

            'Get sync settings
            If terminal_screen.ds.Tables("settings").Rows(0).Item("terminal_mode") = 1 Then
                ' terminal_mode 1 opens the database file on the share at server_ip; any other
                ' mode opens the copy under the application's own path.
                con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & terminal_screen.ds.Tables("settings").Rows(0).Item("server_ip") & "/Database/epos-db.mdb"
            Else
                con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\epos-db.mdb"
            End If
            sql = "SELECT * FROM sync_settings"
            da_web_sync = New OleDbDataAdapter(sql, con)
            ' Clearing the rows keeps a repeated Initialise from appending a second settings row,
            ' since only row 0 is read.
            If ds.Tables.Contains("sync_settings") = True Then ds.Tables("sync_settings").Rows.Clear()
            da_web_sync.Fill(ds, "sync_settings")

            'Modify sync_settings table if no live database present
            If Not terminal_screen.ds.Tables("settings").Rows(0).Item("terminal_mode") = 1 Then live_db()
            ServerURL = ds.Tables("sync_settings").Rows(0).Item("server_url")
            DBName = ds.Tables("sync_settings").Rows(0).Item("db_name")
            TableName = ds.Tables("sync_settings").Rows(0).Item("table_name")
            PrimaryKeyField = ds.Tables("sync_settings").Rows(0).Item("primary_field")
            LevelField = ds.Tables("sync_settings").Rows(0).Item("level_field")
            PriceField = ds.Tables("sync_settings").Rows(0).Item("price_field")
            IDField = ds.Tables("sync_settings").Rows(0).Item("id_field")
            Username = ds.Tables("sync_settings").Rows(0).Item("user_name")
            Password = ds.Tables("sync_settings").Rows(0).Item("user_password")
            VATInclusive = ds.Tables("sync_settings").Rows(0).Item("tax_inclusive")
            ServerURL2 = ds.Tables("sync_settings").Rows(0).Item("server_url_2")
            DBName2 = ds.Tables("sync_settings").Rows(0).Item("db_name_2")
            TableName2 = ds.Tables("sync_settings").Rows(0).Item("table_name_2")
            PrimaryKeyField2 = ds.Tables("sync_settings").Rows(0).Item("primary_field_2")
            LevelField2 = ds.Tables("sync_settings").Rows(0).Item("level_field_2")
            PriceField2 = ds.Tables("sync_settings").Rows(0).Item("price_field_2")
            IDField2 = ds.Tables("sync_settings").Rows(0).Item("id_field_2")
            Username2 = ds.Tables("sync_settings").Rows(0).Item("user_name_2")
            Password2 = ds.Tables("sync_settings").Rows(0).Item("user_password_2")
            VATInclusive2 = ds.Tables("sync_settings").Rows(0).Item("tax_inclusive_2")
            SSHEnable = ds.Tables("sync_settings").Rows(0).Item("ssh_enable")
            SSHUsername = ds.Tables("sync_settings").Rows(0).Item("ssh_username")
            SSHPassword = ds.Tables("sync_settings").Rows(0).Item("ssh_password")
            SSHPort = ds.Tables("sync_settings").Rows(0).Item("ssh_port")

            'Create connection string
            If SSHEnable = True Then
                web_con.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=localhost; DATABASE=" & DBName & "; UID=" & Username & "; PASSWORD=" & Password & "; OPTION=3; PORT=17001"
            Else
                web_con.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=" & ServerURL & "; DATABASE=" & DBName & "; UID=" & Username & "; PASSWORD=" & Password & "; OPTION=3;"
            End If
            If SSHEnable = True Then
                web_con2.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=localhost; DATABASE=" & DBName2 & "; UID=" & Username2 & "; PASSWORD=" & Password2 & "; OPTION=3; PORT=17002"
            Else
                web_con2.ConnectionString = "DRIVER={MySQL ODBC 3.51 Driver}; SERVER=" & ServerURL2 & "; DATABASE=" & DBName2 & "; UID=" & Username2 & "; PASSWORD=" & Password2 & "; OPTION=3;"
            End If

            'Determine whether stock level updates are enabled
            If String.IsNullOrEmpty(LevelField) = True And String.IsNullOrEmpty(LevelField2) = True Then
                LevelUpdateEnabled = False
            Else
                LevelUpdateEnabled = True
            End If

            IsInitialised = True
            Return True
        Catch ex As Exception
            ErrorText = ex.Message
            Return False
        End Try
    End Function

    'Synchronise local levels to web server
    Public Function SyncLocal(ByVal type As String, ByVal stock As String)

        'Make sure EEOnline module is not busy
        x = 0

        ' type chooses the direction: EE_MASTER pushes local levels, EE_MASTER_UPRICE also pushes
        ' computed prices, and WEB_MASTER merges web levels back into both sides. stock is
        ' ALL_STOCK or a comma-separated list of item ids. The function is declared without a
        ' return type, so callers receive a boxed Boolean.
        While x < 20
            ' Polls up to 20 times, 500 ms apart (about 10 seconds), for the flag held by
            ' RunCustomQuery or another SyncLocal call. The timeout return leaves the flag alone,
            ' since this call never took it.
            If EEOnlineBusy = True Then
                Threading.Thread.Sleep(500)
                x = x + 1
            Else
                EEOnlineBusy = True
                Exit While
            End If

            'If EEOnline module is busy for too long then return error
            If x >= 20 Then
                ErrorText = "The EEOnline module is busy.  Please retry shortly."
                Return False
            End If
        End While

        'Get synchronised stock levels from local server
        Dim retries As Integer = 5

        ' Reads local stock with up to six attempts 500 ms apart: retries counts 5, 4, 3, 2, 1, 0,
        ' and a failure at 0 ends the call with error 32. Every type needs this table, including
        ' WEB_MASTER, whose da_stock is updated at the end.
        While retries >= 0
            Try
                sql = "SELECT item_id, item_stock_level, item_retail, item_promo_type, item_promo_discount, item_tax_rate, track_level FROM stock"
                da_stock = New OleDbDataAdapter(sql, con)
                If ds.Tables.Contains("local_stock") = True Then ds.Tables("local_stock").Rows.Clear()
                da_stock.Fill(ds, "local_stock")
                Exit While
            Catch oe As Exception
                If retries > 0 Then
                    retries = retries - 1
                    Threading.Thread.Sleep(500)
                Else
                    ErrorText = "EEOnline error 32!" & vbNewLine & vbNewLine & oe.Message & vbNewLine & vbNewLine & "Sync Command: " & type & " - " & stock
                    EEOnlineBusy = False
                    Return False
                End If
            End Try
        End While

        Select Case type
            Case "EE_MASTER", "EE_MASTER_UPRICE"
                Dim level As Boolean = False
                Dim price As Boolean = False
                Dim level_ids As New List(Of String)
                Dim price_ids As New List(Of String)

                'Get command to send to web server(s)
                Try

                    'Synchronise all stock if specified
                    If stock = "ALL_STOCK" Then
                        ' Builds one UPDATE whose CASE has a WHEN per item. Each WHEN adds a ?
                        ' placeholder and pushes the matching id onto level_ids in the same order,
                        ' so AddIdParameters binds them positionally, while the level itself is
                        ' written into the text. ELSE keeps the column's current value, so rows
                        ' not named are set to themselves. Example: items A=5 and B=3 give "CASE
                        ' WHEN id = ? THEN 5 WHEN id = ? THEN 3 ELSE level END" with level_ids {A,
                        ' B}.
                        sql = "UPDATE " & TableName & " SET " & LevelField & " = CASE"
                        sql2 = "UPDATE " & TableName2 & " SET " & LevelField2 & " = CASE"

                        For Each row As DataRow In ds.Tables("local_stock").Rows
                            ' A stock level of -1 is left out of the push. If every row is -1,
                            ' level stays False and the level UPDATE is skipped later.
                            If Not row.Item("item_stock_level") = -1 Then
                                level = True
                                sql = sql & " WHEN " & IDField & " = ? THEN " & row.Item("item_stock_level")
                                ' Server 2's statement uses its own table and field names but the
                                ' same ids, so level_ids serves both.
                                sql2 = sql2 & " WHEN " & IDField2 & " = ? THEN " & row.Item("item_stock_level")
                                level_ids.Add(row.Item("item_id").ToString)
                            End If
                        Next

                        sql = sql & " ELSE " & LevelField & " END"
                        sql2 = sql2 & " ELSE " & LevelField2 & " END"

                        ' Prices go in a separate statement so a server without a price field can
                        ' skip it while still receiving levels.
                        If type = "EE_MASTER_UPRICE" Then
                            price_sql = "UPDATE " & TableName & " SET " & PriceField & " = CASE"
                            price_sql2 = "UPDATE " & TableName2 & " SET " & PriceField2 & " = CASE"

                            For Each row As DataRow In ds.Tables("local_stock").Rows
                                ' Only items with a positive retail price are pushed. Each server
                                ' gets its own price because ComputePrice applies that server's
                                ' VAT setting.
                                If row.Item("item_retail") > 0 Then
                                    price = True
                                    Dim ItemPrice As Decimal = ComputePrice(row.Item("item_retail"), row.Item("item_tax_rate"), row.Item("item_promo_type"), row.Item("item_promo_discount"), 1)
                                    Dim ItemPrice2 As Decimal = ComputePrice(row.Item("item_retail"), row.Item("item_tax_rate"), row.Item("item_promo_type"), row.Item("item_promo_discount"), 2)
                                    price_sql = price_sql & " WHEN " & IDField & " = ? THEN " & ItemPrice
                                    price_sql2 = price_sql2 & " WHEN " & IDField2 & " = ? THEN " & ItemPrice2
                                    price_ids.Add(row.Item("item_id").ToString)
                                End If
                            Next

                            price_sql = price_sql & " ELSE " & PriceField & " END"
                            price_sql2 = price_sql2 & " ELSE " & PriceField2 & " END"
                        End If

                        'Synchronise specific stock lines
                    Else
                        ' Named items are looked up in the freshly read local_stock. An id missing
                        ' there makes Select return an empty array, and indexing it throws into
                        ' the error 33 handler.
                        Dim stock_array() As String = Split(stock, ",")

                        If stock_array.Length < 1 Then
                            ErrorText = "EEOnline error - No sync items specified!"
                            EEOnlineBusy = False
                            Return False
                        End If

                        sql = "UPDATE " & TableName & " SET " & LevelField & " = CASE"
                        sql2 = "UPDATE " & TableName2 & " SET " & LevelField2 & " = CASE"

                        For Each id As String In stock_array
                            Dim row As DataRow = ds.Tables("local_stock").Select("item_id='" & id & "'")(0)
                            If Not row.Item("item_stock_level") = -1 Then
                                level = True
                                sql = sql & " WHEN " & IDField & " = ? THEN " & row.Item("item_stock_level")
                                sql2 = sql2 & " WHEN " & IDField2 & " = ? THEN " & row.Item("item_stock_level")
                                level_ids.Add(id)
                            End If
                        Next

                        sql = sql & " ELSE " & LevelField & " END"
                        sql2 = sql2 & " ELSE " & LevelField2 & " END"

                        If type = "EE_MASTER_UPRICE" Then
                            price_sql = "UPDATE " & TableName & " SET " & PriceField & " = CASE"
                            price_sql2 = "UPDATE " & TableName2 & " SET " & PriceField2 & " = CASE"

                            For Each id As String In stock_array
                                Dim row As DataRow = ds.Tables("local_stock").Select("item_id='" & id & "'")(0)
                                If row.Item("item_retail") > 0 Then
                                    price = True
                                    Dim ItemPrice As Decimal = ComputePrice(row.Item("item_retail"), row.Item("item_tax_rate"), row.Item("item_promo_type"), row.Item("item_promo_discount"), 1)
                                    Dim ItemPrice2 As Decimal = ComputePrice(row.Item("item_retail"), row.Item("item_tax_rate"), row.Item("item_promo_type"), row.Item("item_promo_discount"), 2)
                                    price_sql = price_sql & " WHEN " & IDField & " = ? THEN " & ItemPrice
                                    price_sql2 = price_sql2 & " WHEN " & IDField2 & " = ? THEN " & ItemPrice2
                                    price_ids.Add(id)
                                End If
                            Next

                            price_sql = price_sql & " ELSE " & PriceField & " END"
                            price_sql2 = price_sql2 & " ELSE " & PriceField2 & " END"
                        End If
                    End If

                    'Open SSH tunnel(s)
                    If SSHEnable = True Then
                        If ConnectTunnels() = False Then
                            EEOnlineBusy = False
                            Return False
                        End If
                    End If

                    'Update server with new stock levels
                    If level = True And LevelUpdateEnabled = True Then
                        web_con.Open()
                        Dim UpdateRow As New OdbcCommand(sql, web_con)
                        AddIdParameters(UpdateRow, level_ids)
                        UpdateRow.ExecuteNonQuery()
                        web_con.Close()
                    End If

                    'Update server with new stock prices
                    If type = "EE_MASTER_UPRICE" And price = True And Not String.IsNullOrEmpty(PriceField) Then
                        web_con.Open()
                        Dim UpdateRow As New OdbcCommand(price_sql, web_con)
                        AddIdParameters(UpdateRow, price_ids)
                        UpdateRow.ExecuteNonQuery()
                        web_con.Close()
                    End If

                    'Update second server if enabled
                    If ds.Tables("sync_settings").Rows(0).Item("server2_enable") = True Then
                        If level = True And LevelUpdateEnabled = True Then
                            web_con2.Open()
                            Dim UpdateRow As New OdbcCommand(sql2, web_con2)
                            AddIdParameters(UpdateRow, level_ids)
                            UpdateRow.ExecuteNonQuery()
                            web_con2.Close()
                        End If

                        'Update server with new stock prices
                        If type = "EE_MASTER_UPRICE" And price = True And Not String.IsNullOrEmpty(PriceField2) Then
                            web_con2.Open()
                            Dim UpdateRow As New OdbcCommand(price_sql2, web_con2)
                            AddIdParameters(UpdateRow, price_ids)
                            UpdateRow.ExecuteNonQuery()
                            web_con2.Close()
                        End If
                    End If

                    'Close SSH tunnel(s)
                    If SSHEnable = True Then CloseTunnels()
                    EEOnlineBusy = False
                    Return True
                Catch sql_ex As Exception
                    ' Any failure closes both connections and the tunnels. Statements already run
                    ' on server 1 stay applied even when server 2 then fails.
                    ErrorText = "EEOnline error 33!" & vbNewLine & vbNewLine & sql_ex.Message & vbNewLine & vbNewLine & "Sync Command: " & type & " - " & stock
                    EEOnlineBusy = False
                    web_con.Close()
                    web_con2.Close()
                    If SSHEnable = True Then CloseTunnels()
                    Return False
                End Try
            ' Fetches levels from the web server(s), merges them with local levels in
            ' ComputeAndSaveLevels, then writes the results back to all three tables through the
            ' adapters.
            Case "WEB_MASTER"
                Try

                    'Open SSH tunnel(s)
                    If SSHEnable = True Then
                        If ConnectTunnels() = False Then
                            EEOnlineBusy = False
                            Return False
                        End If
                    End If

                    'Get command to retrieve web server level(s) based on stock specified
                    If stock = "ALL_STOCK" Then
                        ' The primary key column is selected so the command builder below can
                        ' generate UPDATE statements keyed on it.
                        sql = "SELECT " & PrimaryKeyField & ", " & IDField & ", " & LevelField & " FROM " & TableName
                        da_web_stock = New OdbcDataAdapter(sql, web_con)
                        If ds.Tables.Contains("web_stock") = True Then ds.Tables("web_stock").Rows.Clear()
                        da_web_stock.Fill(ds, "web_stock")

                        If ds.Tables("sync_settings").Rows(0).Item("server2_enable") = True Then
                            sql = "SELECT " & PrimaryKeyField2 & ", " & IDField2 & ", " & LevelField2 & " FROM " & TableName2
                            da_web_stock_2 = New OdbcDataAdapter(sql, web_con2)
                            If ds.Tables.Contains("web_stock_2") = True Then ds.Tables("web_stock_2").Rows.Clear()
                            da_web_stock_2.Fill(ds, "web_stock_2")
                        End If
                    Else
                        Dim stock_array() As String = Split(stock, ",")

                        If stock_array.Length < 1 Then
                            ErrorText = "EEOnline error - No sync items specified!"
                            EEOnlineBusy = False
                            If SSHEnable = True Then CloseTunnels()
                            Return False
                        End If

                        ' Adds one ? per id and binds the same array in order; Trim(",") strips
                        ' the trailing comma. Example: "A,B,C" gives "IN (?,?,?)" bound to A, B,
                        ' C.
                        sql = "SELECT " & PrimaryKeyField & ", " & IDField & ", " & LevelField & " FROM " & TableName & " WHERE " & IDField & " IN ("

                        For Each id As String In stock_array
                            sql = sql & "?,"
                        Next

                        sql = sql.Trim(",")
                        sql = sql & ")"
                        da_web_stock = New OdbcDataAdapter(sql, web_con)
                        AddIdParameters(da_web_stock.SelectCommand, stock_array)
                        If ds.Tables.Contains("web_stock") = True Then ds.Tables("web_stock").Rows.Clear()
                        da_web_stock.Fill(ds, "web_stock")

                        If ds.Tables("sync_settings").Rows(0).Item("server2_enable") = True Then
                            sql = "SELECT " & PrimaryKeyField2 & ", " & IDField2 & ", " & LevelField2 & " FROM " & TableName2 & " WHERE " & IDField2 & " IN ("

                            For Each id As String In stock_array
                                sql = sql & "?,"
                            Next

                            sql = sql.Trim(",")
                            sql = sql & ")"

                            da_web_stock_2 = New OdbcDataAdapter(sql, web_con2)
                            AddIdParameters(da_web_stock_2.SelectCommand, stock_array)
                            If ds.Tables.Contains("web_stock_2") = True Then ds.Tables("web_stock_2").Rows.Clear()
                            da_web_stock_2.Fill(ds, "web_stock_2")
                        End If
                    End If

                    'Build query commands
                    Dim cbuilder_local As New OleDbCommandBuilder(da_stock)
                    Dim cbuilder As New OdbcCommandBuilder(da_web_stock)
                    Dim cbuilder_2 As New OdbcCommandBuilder(da_web_stock_2)

                    'Determine correct stock levels to sync
                    ComputeAndSaveLevels()

                    'Save stock changes to database
                    da_stock.Update(ds, "local_stock")
                    da_web_stock.Update(ds, "web_stock")
                    If ds.Tables.Contains("web_stock_2") = True Then da_web_stock_2.Update(ds, "web_stock_2")

                    'Close SSH tunnel(s)
                    If SSHEnable = True Then CloseTunnels()
                    EEOnlineBusy = False
                    Return True
                Catch sql_ex As Exception
                    ErrorText = "EEOnline error 34!" & vbNewLine & vbNewLine & sql_ex.Message & vbNewLine & vbNewLine & "Sync Command: " & type & " - " & stock
                    If SSHEnable = True Then CloseTunnels()
                    EEOnlineBusy = False
                    Return False
                End Try
            Case Else
                ErrorText = "Incorrect EEOnline request string sent!"
                EEOnlineBusy = False
                Return False
        End Select
    End Function

    'Add item IDs as ODBC parameters in the order of their placeholders
    Private Sub AddIdParameters(ByVal cmd As OdbcCommand, ByVal ids As IEnumerable(Of String))
        ' Adds one parameter per id in enumeration order. ODBC binds ? markers by position, so the
        ' order of ids must match the placeholders in the statement.
        For Each id As String In ids
            cmd.Parameters.AddWithValue("?", id)
        Next
    End Sub

    'Send network sync request to webserver terminal
    Public Function SendNetSync(ByVal sync_string As String) As Boolean

        'Connect to EESync webserver terminal
        Dim Client As New TcpClient
        ' Delivers sync_string to the terminal at server_ip on port 7878 and waits for its answer.
        ' NoDelay sends the small request without buffering delay.
        Client.NoDelay = True

        Try
            Client.Connect(terminal_screen.ds.Tables("settings").Rows(0).Item("server_ip"), 7878)
        Catch ex As Exception
            ErrorText = "Failed to connect to the EEOnline server. Please ensure the EEOnline server terminal is up and running."
            Client.Close()
            Return False
        End Try

        'Send sync command
        Dim WriteBuffer As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(sync_string)
        Dim Stream As NetworkStream = Client.GetStream
        Stream.Write(WriteBuffer, 0, WriteBuffer.Length)
        Client.Client.Shutdown(SocketShutdown.Send)   ' marks the end of the request for the server

        'Get response from webserver terminal
        x = 0

        ' Polls for a reply up to 20 times, 500 ms apart. The method returns after a single Read,
        ' so the first chunk received is treated as the whole answer.
        While x < 20
            If Stream.CanRead Then
                If Stream.DataAvailable Then
                    ' 0 To 1024 gives 1025 bytes. Zero bytes are skipped below, so the unused tail
                    ' adds nothing to feedback.
                    Dim ReadBuffer(0 To 1024) As Byte
                    Stream.Read(ReadBuffer, 0, ReadBuffer.Length)
                    Dim feedback As String = Nothing

                    For Each ch In ReadBuffer
                        If ch <> 0 Then feedback = feedback & Convert.ToChar(ch)
                    Next

                    ' A successful reply is expected to start with SYNC_OK and one more character,
                    ' then eight characters copied into SyncTime from index 8. Any other reply
                    ' becomes ErrorText verbatim.
                    If feedback.Contains("SYNC_OK") Then
                        SyncTime = feedback.Substring(8, 8)
                        Client.Close()
                        Return True
                    Else
                        ErrorText = feedback
                        Client.Close()
                        Return False
                    End If
                Else
                    Threading.Thread.Sleep(500)
                    x = x + 1
                End If
            End If
        End While

        ' Reaching the end without a Return yields False, the default Boolean value.
        If x >= 20 Then ErrorText = "The EEOnline server did not respond in the required time. Please ensure the EEOnline server terminal is up and running."
        Client.Close()
    End Function

    'Compare web server and local server stock levels, and work out easiest way to sync
    Private Sub ComputeAndSaveLevels()
        ' Makes item_id the local primary key so Rows.Contains and Rows.Find can match web rows by
        ' id.
        Dim local_stock_col(0 To 1) As DataColumn
        local_stock_col(0) = ds.Tables("local_stock").Columns("item_id")
        ds.Tables("local_stock").PrimaryKey = local_stock_col

        'Determine web server primary stock levels to sync
        For Each row As DataRow In ds.Tables("web_stock").Rows
            Dim SyncRowLocal As DataRow

            If Not IsDBNull(row.Item(IDField)) Then
                If Not String.IsNullOrEmpty(row.Item(IDField)) Then
                    If ds.Tables("local_stock").Rows.Contains(row.Item(IDField)) Then
                        SyncRowLocal = ds.Tables("local_stock").Rows.Find(row.Item(IDField))

                        If SyncRowLocal.Item("track_level") Then
                            Dim NewStockLevel As Decimal

                            If ds.Tables.Contains("web_stock_2") Then
                                ' Exactly one matching server 2 row triggers the three-way merge;
                                ' none or several fall back to server 1's level alone.
                                If ds.Tables("web_stock_2").Select(IDField2 & "='" & row.Item(IDField) & "'").Length = 1 Then
                                    Dim SyncRowRemote As DataRow = ds.Tables("web_stock_2").Select(IDField2 & "='" & row.Item(IDField) & "'")(0)

                                    'Calculate new stock levels
                                    NewStockLevel = SyncRowLocal.Item("item_stock_level") - (SyncRowLocal.Item("item_stock_level") - row.Item(LevelField)) - (SyncRowLocal.Item("item_stock_level") - SyncRowRemote.Item(LevelField2))

                                    ' When negative levels are not allowed, assigning Nothing to a
                                    ' Decimal sets 0, so a result of -2 is stored as 0.
                                    If Not terminal_screen.ds.Tables("settings").Rows(0).Item("allow_negative_levels") Then
                                        If NewStockLevel < 0 Then NewStockLevel = Nothing
                                    End If

                                    row.Item(LevelField) = NewStockLevel
                                    SyncRowRemote.Item(LevelField2) = NewStockLevel
                                Else
                                    NewStockLevel = row.Item(LevelField)

                                    If Not terminal_screen.ds.Tables("settings").Rows(0).Item("allow_negative_levels") Then
                                        If NewStockLevel < 0 Then NewStockLevel = Nothing
                                    End If

                                    row.Item(LevelField) = NewStockLevel
                                End If
                            Else
                                NewStockLevel = row.Item(LevelField)

                                If Not terminal_screen.ds.Tables("settings").Rows(0).Item("allow_negative_levels") Then
                                    If NewStockLevel < 0 Then NewStockLevel = Nothing
                                End If

                                row.Item(LevelField) = NewStockLevel
                            End If

                            ' The local row ends up with the same value written to the web row(s).
                            SyncRowLocal.Item("item_stock_level") = NewStockLevel
                        End If
                    End If
                End If
            End If
        Next

        'Compare secondary web server stock levels to work out any leftovers to sync
        If ds.Tables.Contains("web_stock_2") Then
            For Each row As DataRow In ds.Tables("web_stock_2").Rows
                If Not IsDBNull(row.Item(IDField2)) Then
                    If Not String.IsNullOrEmpty(row.Item(IDField2)) Then
                        If ds.Tables("local_stock").Select("item_id='" & row.Item(IDField2) & "'").Length = 1 And ds.Tables("web_stock").Select(IDField & "='" & row.Item(IDField2) & "'").Length = 0 Then
                            Dim SyncRowLocal As DataRow = ds.Tables("local_stock").Select("item_id='" & row.Item(IDField2) & "'")(0)

                            If SyncRowLocal.Item("track_level") Then
                                Dim NewStockLevel As Decimal

                                NewStockLevel = row.Item(LevelField2)

                                If Not terminal_screen.ds.Tables("settings").Rows(0).Item("allow_negative_levels") Then
                                    If NewStockLevel < 0 Then NewStockLevel = Nothing
                                End If

                                SyncRowLocal.Item("item_stock_level") = NewStockLevel
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    'Compute web server item price
    Private Function ComputePrice(ByVal ItemPrice As Decimal, ByVal ItemVATRate As Decimal, ByVal ItemPromoType As String, ByVal ItemPromoDiscount As Decimal, ByVal ServerID As Integer) As Decimal
        ' Applies a Fixed % promotion, then converts between the till's VAT mode and the chosen
        ' server's mode. A ServerID other than 1 or 2 returns 0, FinalPrice's default.
        Dim FinalPrice As Decimal

        'Apply discount if there is any
        If ItemPromoType = "Fixed %" And IsNumeric(ItemPromoDiscount) Then
            ' Formatting with f rounds to two decimals, and the string converts back to Decimal.
            ' Example: 20.00 with a discount of 10 gives 18.00.
            ItemPrice = (String.Format("{0:f}", (ItemPrice * (1 - (ItemPromoDiscount / 100)))))
        End If

        ' When till prices include VAT, a VAT-exclusive server gets price / (1 + rate/100) to
        ' three decimals. Example: 18.00 at rate 20 gives 15.000.
        If terminal_screen.ds.Tables("settings").Rows(0).Item("till_vat_inclusive") = True Then
            If ServerID = 1 Then
                If VATInclusive = True Then 'Is price on web server inclusive of VAT
                    FinalPrice = ItemPrice
                Else
                    Dim Result As Double = (ItemPrice / (1 + (ItemVATRate * 0.01)))
                    FinalPrice = String.Format("{0:f3}", Result)
                End If
            ElseIf ServerID = 2 Then
                If VATInclusive2 = True Then 'Is price on web server inclusive of VAT
                    FinalPrice = ItemPrice
                Else
                    Dim Result As Double = (ItemPrice / (1 + (ItemVATRate * 0.01)))
                    FinalPrice = String.Format("{0:f3}", Result)
                End If
            Else

            End If
        Else
            ' When till prices exclude VAT, a VAT-inclusive server gets price * (1 + rate/100) to
            ' two decimals. Example: 15.00 at rate 20 gives 18.00.
            If ServerID = 1 Then
                If VATInclusive = True Then
                    Dim Result As Double = (ItemPrice * (1 + (ItemVATRate * 0.01)))
                    FinalPrice = String.Format("{0:f}", Result)
                Else
                    FinalPrice = ItemPrice
                End If
            ElseIf ServerID = 2 Then
                If VATInclusive2 = True Then
                    Dim Result As Double = (ItemPrice * (1 + (ItemVATRate * 0.01)))
                    FinalPrice = String.Format("{0:f}", Result)
                Else
                    FinalPrice = ItemPrice
                End If
            Else

            End If
        End If

        Return FinalPrice
    End Function

    'Function to patch live database
    Private Sub live_db()
        ' Adds each listed sync_settings column that the table Fill just loaded does not have.
        ' Each addition opens and closes the connection on its own.
        Dim PatchApplied As Boolean = False

        'Modify sync_settings table to add tax_inclusive field if it's not there
        If Not ds.Tables("sync_settings").Columns.Contains("tax_inclusive") Then
            sql = "ALTER table sync_settings ADD COLUMN tax_inclusive YESNO"
            con.Open()
            Dim cmd As New OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            PatchApplied = True
            con.Close()
        End If

        'Modify sync_settings table to add tax_inclusive_2 field if it's not there
        If Not ds.Tables("sync_settings").Columns.Contains("tax_inclusive_2") Then
            sql = "ALTER table sync_settings ADD COLUMN tax_inclusive_2 YESNO"
            con.Open()
            Dim cmd As New OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            PatchApplied = True
            con.Close()
        End If

        'Modify sync_settings table to add ssh_enable field if it's not there
        If Not ds.Tables("sync_settings").Columns.Contains("ssh_enable") Then
            sql = "ALTER table sync_settings ADD COLUMN ssh_enable YESNO"
            con.Open()
            Dim cmd As New OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            PatchApplied = True
            con.Close()
        End If

        'Modify sync_settings table to add ssh_username field if it's not there
        If Not ds.Tables("sync_settings").Columns.Contains("ssh_username") Then
            sql = "ALTER table sync_settings ADD COLUMN ssh_username TEXT(50)"
            con.Open()
            Dim cmd As New OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            ' The new text column is set to an empty string so Initialise's conversion to String
            ' does not meet DBNull.
            sql = "UPDATE sync_settings SET ssh_username = ''"
            cmd = New OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            PatchApplied = True
            con.Close()
        End If

        'Modify sync_settings table to add ssh_password field if it's not there
        If Not ds.Tables("sync_settings").Columns.Contains("ssh_password") Then
            sql = "ALTER table sync_settings ADD COLUMN ssh_password TEXT(50)"
            con.Open()
            Dim cmd As New OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            sql = "UPDATE sync_settings SET ssh_password = ''"
            cmd = New OleDbCommand(sql, con)
            cmd.ExecuteNonQuery()
            PatchApplied = True
            con.Close()
        End If

        If PatchApplied = True Then
            'Refresh sync_settings data set table, so we can use new columns added (as modifying the schema when the data set is live causes problems)
            sql = "SELECT * FROM sync_settings"
            ' Fill adds the new columns to the existing DataTable alongside the refreshed row.
            da_web_sync = New OleDbDataAdapter(sql, con)
            If ds.Tables.Contains("sync_settings") = True Then ds.Tables("sync_settings").Clear()
            da_web_sync.Fill(ds, "sync_settings")
        End If
    End Sub

    'Function to connect via SSH tunnel
    Private Function ConnectTunnels() As Boolean
        ' Opens an SSH session to each enabled server and forwards local ports 17001 and 17002 to
        ' port 3306 on the far side, the local ports that Initialise's SSH connection strings use.
        Dim config As Hashtable

        'Open SSH tunnel for first web server
        Try
            ' A leftover session is disconnected first; if it still reports connected, no new
            ' session is started.
            If Not IsNothing(SSHSession) Then
                If SSHSession.isConnected = True Then SSHSession.disconnect()

                If SSHSession.isConnected Then
                    ErrorText = "Error disconnecting SSH session for web server 1!"
                    Return False
                End If
            End If

            Dim jsch1 As New Tamir.SharpSsh.jsch.JSch
            SSHSession = jsch1.getSession(SSHUsername, ServerURL, SSHPort)
            SSHSession.setHost(ServerURL)
            SSHSession.setPassword(SSHPassword)
            config = New Hashtable
            ' With strict host key checking set to no, connect proceeds without a known-hosts
            ' entry for the server.
            config.Add("StrictHostKeyChecking", "no")
            SSHSession.setConfig(config)
            SSHSession.connect()
            SSHSession.setPortForwardingL(17001, "localhost", 3306)
        Catch ex As Exception
            ErrorText = "Error while connecting via SSH to web server 1!" & vbNewLine & vbNewLine & ex.Message
            Return False
        End Try

        'Open SSH tunnel for second web server if enabled
        If ds.Tables("sync_settings").Rows(0).Item("server2_enable") = True Then
            Try
                If Not IsNothing(SSHSession2) Then
                    If SSHSession2.isConnected = True Then SSHSession2.disconnect()

                    If SSHSession2.isConnected Then
                        ErrorText = "Error disconnecting SSH session for web server 2!"
                        Return False
                    End If
                End If

                Dim jsch2 As New Tamir.SharpSsh.jsch.JSch
                SSHSession2 = jsch2.getSession(SSHUsername, ServerURL2, SSHPort)
                SSHSession2.setHost(ServerURL2)
                SSHSession2.setPassword(SSHPassword)
                config = New Hashtable
                config.Add("StrictHostKeyChecking", "no")
                SSHSession2.setConfig(config)
                SSHSession2.connect()
                SSHSession2.setPortForwardingL(17002, "localhost", 3306)
            Catch ex As Exception
                ErrorText = "Error while connecting via SSH to web server 2!" & vbNewLine & vbNewLine & ex.Message
                ' A server 2 failure closes the server 1 tunnel that is already open before
                ' reporting.
                CloseTunnels()
                Return False
            End Try
        End If

        Return True
    End Function

    'Function to close any open SSH connections
    Private Sub CloseTunnels()
        ' Exceptions are swallowed, so this can run on any failure path, including when a session
        ' was never created.
        Try
            SSHSession.disconnect()
        Catch ex As Exception

        End Try

        If ds.Tables("sync_settings").Rows(0).Item("server2_enable") = True Then
            Try
                SSHSession2.disconnect()
            Catch ex As Exception

            End Try
        End If
    End Sub

    'Run any custom queries on the web server
    Public Function RunCustomQuery(ByVal Query As String) As Boolean

        'Make sure EEOnline module is not busy
        x = 0

        ' Runs Query verbatim on server 1, then on server 2 when enabled, under the same busy gate
        ' and tunnels as SyncLocal; the wait works as in SyncLocal, about 10 seconds at most.
        While x < 20
            If EEOnlineBusy = True Then
                Threading.Thread.Sleep(500)
                x = x + 1
            Else
                EEOnlineBusy = True
                Exit While
            End If

            'If EEOnline module is busy for too long then return error
            If x >= 20 Then
                ErrorText = "The EEOnline module is busy.  Please retry shortly."
                Return False
            End If
        End While

        'Open SSH tunnel(s)
        If SSHEnable = True Then
            If ConnectTunnels() = False Then
                EEOnlineBusy = False
                Return False
            End If
        End If

        'Excecute query
        Try
            ' A failure on server 2 leaves server 1's change in place.
            web_con.Open()
            Dim UpdateRow As New OdbcCommand(Query, web_con)
            UpdateRow.ExecuteNonQuery()
            web_con.Close()

            If ds.Tables("sync_settings").Rows(0).Item("server2_enable") = True Then
                web_con2.Open()
                Dim UpdateRow2 As New OdbcCommand(Query, web_con2)
                UpdateRow2.ExecuteNonQuery()
                web_con2.Close()
            End If

            ' On success the flag is cleared before the tunnels close; on failure the tunnels
            ' close first.
            EEOnlineBusy = False
        Catch ex As Exception
            ErrorText = "EEOnline custom query error!" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & "Sync Command: " & Query
            If SSHEnable = True Then CloseTunnels()
            web_con.Close()
            web_con2.Close()
            EEOnlineBusy = False
            Return False
        End Try

        'Close SSH tunnel(s)
        If SSHEnable = True Then CloseTunnels()
        Return True
    End Function
End Class
