Imports System.Data.Odbc
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports DalvoRia

' Stock sync with the two web shop databases on the local MariaDB (stubs/webshop), the server
' till's TCP 7878 service, and the head-office pass against the SqlClient stand-in.
Public Class SyncTests
    Implements IDisposable

    Private ReadOnly folder As New InstallFolder
    Private ReadOnly closer As New MsgBoxCloser
    ''' <summary>
    ''' Built and initialised in the constructor, and shared by most tests.
    ''' </summary>
    Private ReadOnly ws As WebSync
    Private ReadOnly hq_dir As String

    Public Sub New()
        ' Install, Load, Stock and Sql belong to the Till helper. A1 starts at level 5 and B2 at
        ' 8, as the failed-pull and push tests read back.
        Till.Install(folder, closer)
        ' Disallowing negative levels is what clamps B2 at zero in
        ' Pull_from_two_servers_takes_W1_plus_W2_minus_L.
        Till.Sql("S", "UPDATE settings SET allow_negative_levels = 0, server_ip = '127.0.0.1'")
        Till.Sql("E", "UPDATE hq_settings SET connection_enable = 1, server_address = '127.0.0.1', network_id = 'N1', network_password = '', site_id = 1")
        Till.Stock("A1", "Apple", 1, 5, 1, 10, -1, 1D, 2.4D, 0)
        Till.Stock("B2", "Beer", 1, 8, 1, 10, -1, 1D, 1.2D, 0)
        Till.Stock("C3", "Cake", 1, 2, 1, 10, -1, 1D, 3D, 0)
        Till.Load()
        ' Shop seeds: A1 has 3 on server 1 and 4 on server 2, B2 has -4 on server 1 only, and C3
        ' has 9 on server 2 only.
        Web(1, "DELETE FROM products") : Web(2, "DELETE FROM products")
        Web(1, "INSERT INTO products (sku, quantity, price) VALUES ('A1', 3, 1), ('B2', -4, 1)")
        Web(2, "INSERT INTO products (sku, quantity, price) VALUES ('A1', 4, 1), ('C3', 9, 1)")
        ws = New WebSync
        ws.Initialise()   ' adds the ssh_* columns, as at the first start
        ' Both shops use the same credentials and the same field names. SSH is off here, and
        ' Pull_through_ssh_tunnels turns it on.
        Till.Sql("E", "UPDATE sync_settings SET sync_enable = 1, server_url = '127.0.0.1', db_name = 'eeo_web1', table_name = 'products', primary_field = 'product_id', id_field = 'sku', level_field = 'quantity', price_field = 'price', user_name = 'eeo_web', user_password = 'eeo_web_pw', tax_inclusive = 1, server2_enable = 1, server_url_2 = '127.0.0.1', db_name_2 = 'eeo_web2', table_name_2 = 'products', primary_field_2 = 'product_id', id_field_2 = 'sku', level_field_2 = 'quantity', price_field_2 = 'price', user_name_2 = 'eeo_web', user_password_2 = 'eeo_web_pw', tax_inclusive_2 = 1, ssh_enable = 0, ssh_username = 'WEBSHOP_SSH', ssh_password = 'webshop_ssh_pw', ssh_port = 2222")
        ' The second Initialise reads the settings just written, and on failure its ErrorText
        ' becomes the assert message.
        Assert.True(ws.Initialise(), ws.ErrorText)

        hq_dir = Directory.CreateDirectory(Path.Combine(folder.Dir, "HQ")).FullName
        Environment.SetEnvironmentVariable("HQ_SQL_DIR", hq_dir)
        File.WriteAllBytes(Path.Combine(hq_dir, "EE_MS_N1.db"), New Byte() {})
        HQ(File.ReadAllText(Path.Combine(Root(), "stubs", "SqlClient", "hq-schema.sql")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Dispose()
        folder.Dispose()
    End Sub

    ''' <summary>
    ''' CallerFilePath gives the compile-time path of this source file. Two folders up from
    ''' tests/DalvoRia is the folder that holds stubs.
    ''' </summary>
    Private Shared Function Root(<CallerFilePath> Optional ByVal here As String = "") As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(here), "..", ".."))
    End Function

    ''' <summary>
    ''' Picks eeo_web1 or eeo_web2 by number. ExecuteScalar returns the first column of the first
    ''' row, or Nothing for statements such as DELETE.
    ''' </summary>
    Private Shared Function Web(ByVal server As Integer, ByVal sql As String) As Object
        Using con As New OdbcConnection("DRIVER={MySQL ODBC 3.51 Driver}; SERVER=127.0.0.1; DATABASE=eeo_web" & server & "; UID=eeo_web; PASSWORD=eeo_web_pw; OPTION=3;")
            con.Open()
            Return New OdbcCommand(sql, con).ExecuteScalar()
        End Using
    End Function

    ' T-SQL on the head-office catalog, through the till's SqlClient.
    Private Function HQ(ByVal sql As String) As Object
        Dim asm = GetType(terminal_screen).Assembly
        ' Port 9774 and catalog EE_MS_N1 match the file the constructor creates.
        Dim con As Object = Activator.CreateInstance(asm.GetType("System.Data.SqlClient.SqlConnection"), "Data Source=127.0.0.1,9774; Initial Catalog=EE_MS_N1; User ID=EE_MS_N1_1; Password=;")
        Dim cmd As Object = Activator.CreateInstance(asm.GetType("System.Data.SqlClient.SqlCommand"), sql, con)
        ' The Finally block closes the connection even when the statement throws.
        con.Open()
        Try
            Return cmd.ExecuteScalar()
        Finally
            con.Close()
        End Try
    End Function

    Private Shared Function Level(ByVal id As String) As Decimal
        Return CDec(Till.Scalar("E", "SELECT item_stock_level FROM stock WHERE item_id = ?", id))
    End Function

    Private Shared Sub HQPass()
        Dim ts = Global.DalvoRia.My.MyProject.Forms.terminal_screen
        ' Calls the private DoWork handler directly on the test thread, so one head-office pass
        ' finishes before the next line runs, with no BackgroundWorker involved.
        ts.GetType.GetMethod("HQWorker_DoWork", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ts, {Nothing, New ComponentModel.DoWorkEventArgs(Nothing)})
    End Sub

    <Fact>
    Public Sub Pull_from_two_servers_takes_W1_plus_W2_minus_L()
        Assert.True(ws.SyncLocal("WEB_MASTER", "ALL_STOCK"), ws.ErrorText)
        Assert.Equal(2D, Level("A1"))                   ' 3 + 4 - 5
        Assert.Equal(0D, Level("B2"))                   ' -4 clamped, negatives not allowed
        Assert.Equal(9D, Level("C3"))                   ' only on server 2
        ' Both shops are then set to the new till level.
        Assert.Equal(2, CInt(Web(1, "SELECT quantity FROM products WHERE sku = 'A1'")))
        Assert.Equal(2, CInt(Web(2, "SELECT quantity FROM products WHERE sku = 'A1'")))
        Assert.Equal("1.3.0.3", Till.Scalar("S", "SELECT db_version FROM settings"))   ' migrated at install
    End Sub

    <Fact>
    Public Sub Startup_dialog_normal_pulls_levels()
        ' Points the dialog's work at the configured instance instead of any other.
        terminal_screen.EEOnlineModule = ws
        Dim d As New eeo_startup
        d.GetType.GetMethod("btn_normal_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d, {Nothing, EventArgs.Empty})
        Assert.Equal(2D, Level("A1"))
        Assert.Equal("Ready...", Global.DalvoRia.My.MyProject.Forms.terminal_screen.lab_eeonline_status.Text)
    End Sub

    <Fact>
    Public Sub Push_after_a_sale_sets_both_servers()
        ' EE_MASTER pushes the till's levels for the listed ids only: A1 becomes 5 and B2 becomes
        ' 8, while C3 on server 2 keeps its 9.
        Assert.True(ws.SyncLocal("EE_MASTER", "A1,B2"), ws.ErrorText)
        Assert.Equal(5, CInt(Web(1, "SELECT quantity FROM products WHERE sku = 'A1'")))
        Assert.Equal(8, CInt(Web(1, "SELECT quantity FROM products WHERE sku = 'B2'")))
        Assert.Equal(5, CInt(Web(2, "SELECT quantity FROM products WHERE sku = 'A1'")))
        Assert.Equal(9, CInt(Web(2, "SELECT quantity FROM products WHERE sku = 'C3'")))
    End Sub

    <Fact>
    Public Sub Push_levels_and_prices()
        Assert.True(ws.SyncLocal("EE_MASTER_UPRICE", "A1"), ws.ErrorText)
        ' 2.88 is the 2.4 given to Till.Stock for A1, times 1.2.
        Assert.Equal(2.88D, CDec(Web(1, "SELECT price FROM products WHERE sku = 'A1'")))   ' ex-VAT till, VAT-inclusive shop
        Assert.Equal(5, CInt(Web(2, "SELECT quantity FROM products WHERE sku = 'A1'")))
    End Sub

    <Fact>
    Public Sub Custom_query_runs_on_both_servers()
        Assert.True(ws.RunCustomQuery("UPDATE products SET price = 7 WHERE sku = 'A1'"), ws.ErrorText)
        Assert.Equal(7D, CDec(Web(2, "SELECT price FROM products WHERE sku = 'A1'")))
    End Sub

    <Fact>
    Public Sub Failed_connection_gives_error_text()
        ' Initialise still succeeds, because the bad password only shows up when SyncLocal
        ' connects. The local level stays at 5.
        Till.Sql("E", "UPDATE sync_settings SET user_password = 'wrong'")
        Assert.True(ws.Initialise())
        Assert.False(ws.SyncLocal("WEB_MASTER", "ALL_STOCK"))
        Assert.StartsWith("EEOnline error 34!", ws.ErrorText)
        Assert.Contains("Access denied", ws.ErrorText)
        Assert.Equal(5D, Level("A1"))
    End Sub

    <Fact>
    Public Sub Pull_through_ssh_tunnels()
        ' Uses the SSH user, password and port 2222 from the constructor. Initialise has to run
        ' again so the new flag is read.
        Till.Sql("E", "UPDATE sync_settings SET ssh_enable = 1")
        Assert.True(ws.Initialise())
        Assert.True(ws.SyncLocal("WEB_MASTER", "A1"), ws.ErrorText)
        Assert.Equal(2D, Level("A1"))
    End Sub

    <Fact>
    Public Sub Client_till_syncs_through_the_server_till()
        terminal_screen.EEOnlineModule = ws
        ' Started off the test's synchronisation context: the listener never completes.
        Dim server = Global.DalvoRia.My.MyProject.Forms.terminal_screen.EEOnlineWorker
        Dim start As New Threading.Thread(Sub() server.RunWorkerAsync())
        start.Start() : start.Join()
        ' Gives the listener time to bind before the client connects.
        Threading.Thread.Sleep(500)
        Dim client As New WebSync
        Assert.True(client.SendNetSync("WEB_MASTER|A1"), client.ErrorText)
        Assert.Equal(2D, Level("A1"))
        ' Z001 to Z250 joined by commas take 1249 characters. With "WEB_MASTER|" and one more
        ' comma, C3 starts at byte 1261.
        Dim ids As String = String.Join(",", Enumerable.Range(1, 250).Select(Function(n) "Z" & n.ToString("000")))
        Assert.True(client.SendNetSync("WEB_MASTER|" & ids & ",C3"), client.ErrorText)   ' C3 lies past the first 1025 bytes
        Assert.Equal(9D, Level("C3"))
        Assert.False(client.SendNetSync("NONSENSE|A1"))
        Assert.Equal("Incorrect EEOnline request string sent!", client.ErrorText)
    End Sub

    <Fact>
    Public Sub Licence_renewal_refuses()
        Dim ts = Global.DalvoRia.My.MyProject.Forms.terminal_screen
        ' AutoLicenceUpdate is called with "1" and must return False.
        Assert.False(CBool(ts.GetType.GetMethod("AutoLicenceUpdate", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ts, {"1"})))
    End Sub

    <Fact>
    Public Sub HQ_updates_applied_once_and_removed()
        HQ("INSERT INTO Satellite1Stock (item_id, item_description, item_stock_level, item_retail, track_level, item_udkey) VALUES ('A1', 'Apple HQ', 5, 2.5, 1, '-1'), ('B2', 'Beer', 8, 1.2, 1, '1.1.5.0')")
        HQ("INSERT INTO Satellite1UDSettings (ud_set_id, ud_set_name) VALUES (1, 'HQ set')")
        HQ("INSERT INTO Satellite1Customers (customer_id, customer_acc_number, customer_surname, customer_first_name, customer_business) VALUES (9, 100, 'Smith', 'Jo', 0)")
        HQ("INSERT INTO Satellite1Accounts (transaction_id, transaction_value, customer_acc_number, customer_balance) VALUES (77, 12.5, 100, 12.5)")
        ' Rows for SatelliteID 1 match site_id 1. Types 0 to 4 cover the stock description, the
        ' stock udkey, the UD set, the customer and the account, as the asserts read back. The row
        ' for site 2 must survive.
        HQ("INSERT INTO SatelliteUpdates (SatelliteID, UpdateType, RecordID) VALUES (1, 0, 'A1'), (1, 1, 'B2'), (1, 2, '1'), (1, 3, '100'), (1, 4, '77'), (2, 0, 'A1')")
        HQPass()
        ' A second pass checks that applied updates are not repeated: the account count stays at
        ' 1.
        HQPass()
        Assert.Equal("Apple HQ", Till.Scalar("E", "SELECT item_description FROM stock WHERE item_id = 'A1'"))
        Assert.Equal("1.1.5.0", Till.Scalar("E", "SELECT item_udkey FROM stock WHERE item_id = 'B2'"))
        Assert.Equal("HQ set", Till.Scalar("E", "SELECT ud_set_name FROM ud_settings WHERE ud_set_id = 1"))
        Assert.Equal("Smith", Till.Scalar("E", "SELECT customer_surname FROM customers WHERE customer_acc_number = 100"))
        Assert.Equal(1, CInt(Till.Scalar("E", "SELECT COUNT(*) FROM accounts WHERE customer_acc_number = 100")))
        Assert.Equal(1, CInt(HQ("SELECT COUNT(*) FROM SatelliteUpdates")))   ' only the other site's
    End Sub

    <Fact>
    Public Sub HQ_upload_sends_transactions_after_LastTransactionID()
        For i = 1 To 3
            ' Three transactions on a fresh database, so the MIN check below expects the upload to
            ' start at id 2.
            Till.Sql("E", "INSERT INTO transactions (transaction_time, transaction_station, transaction_vat, transaction_nonvat, transaction_items, transaction_payment_type) VALUES (?, 1, 1, 0, 'A1|Apple||1|1.00|1.00|20|1|0|', 'Cash=1.00')", Date.Today)
        Next
        HQ("UPDATE SatelliteInfo SET SatelliteUploadRequest = 1, LastTransactionID = 1")
        HQPass()
        Assert.Equal(2, CInt(HQ("SELECT COUNT(*) FROM Satellite1Transactions")))
        Assert.Equal(2, CInt(HQ("SELECT MIN(transaction_id) FROM Satellite1Transactions")))
        Assert.Equal(3, CInt(HQ("SELECT LastTransactionID FROM SatelliteInfo")))
        Assert.Equal(0, CInt(HQ("SELECT UploadInProgress + SatelliteUploadRequest FROM SatelliteInfo")))
        Assert.NotNull(HQ("SELECT SatelliteUploadStamp FROM SatelliteInfo"))
        Assert.Equal(3, CInt(HQ("SELECT COUNT(*) FROM Satellite1Stock")))
        Assert.Equal("Apple", HQ("SELECT item_description FROM Satellite1Stock WHERE item_id = 'A1'"))
    End Sub

    <Fact>
    Public Sub HQ_on_another_machine_is_refused()
        Till.Sql("E", "UPDATE hq_settings SET server_address = '192.0.2.1'")
        Till.Load()
        HQPass()
        Dim log = File.ReadAllText(Path.Combine(folder.Dir, "Logs", "syslog.txt"))
        Assert.Contains("<HO> Exception Report!", log)
        Assert.Contains("The server was not found or was not accessible", log)
    End Sub
End Class
