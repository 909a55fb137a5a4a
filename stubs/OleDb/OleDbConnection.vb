' Stand-in for the Jet engine behind System.Data.OleDb (PROVIDER=Microsoft.Jet.OLEDB.4.0).
' Mono's OleDb is not implemented, so these types hand on to SQLite files through Mono.Data.Sqlite;
' the .mdb files keep their names but are SQLite files. This file: the connection, the exception.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Inherits DbConnection

        Private conn_string As String = ""
        Friend Inner As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            conn_string = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return conn_string
            End Get
            Set(ByVal value As String)
                conn_string = value
            End Set
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return SourcePath()
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                ' This is a fixed string, returned even while the connection is closed. The real
                ' property asks the provider for its version and throws InvalidOperationException
                ' on a closed connection.
                Return "04.00.0000"
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                If Inner Is Nothing Then Return ConnectionState.Closed
                Return ConnectionState.Open
            End Get
        End Property

        ''' <summary>The Data Source part of the connection string, as written.</summary>
        Private Function SourcePath() As String
            For Each part As String In conn_string.Split(";"c)
                Dim kv() As String = part.Split(New Char() {"="c}, 2)
                If kv.Length = 2 AndAlso kv(0).Trim.Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then Return kv(1).Trim
            Next
            Return ""
        End Function

        ''' <summary>
        ''' The file to open. //host/Share/rest (or \\host\Share\rest) on this machine maps to the
        ''' folder that the share record in the registry names; any other host is unreachable.
        ''' </summary>
        Private Function FilePath() As String
            Dim source As String = SourcePath()
            Dim p As String = source.Replace("\", "/")
            If p.StartsWith("//") Then
                Dim parts() As String = p.Substring(2).Split(New Char() {"/"c}, 3)
                Dim folder As String = Nothing
                If parts.Length = 3 AndAlso IsThisMachine(parts(0)) Then folder = ShareFolder(parts(1))
                If folder Is Nothing Then
                    Throw New OleDbException("'" & source & "' is not a valid path.  Make sure that the path name is spelled correctly and that you are connected to the server on which the file resides.")
                End If
                p = folder.Replace("\", "/").TrimEnd("/"c) & "/" & parts(2)
            End If
            Return p
        End Function

        Private Shared Function IsThisMachine(ByVal host As String) As Boolean
            If host.Equals("localhost", StringComparison.OrdinalIgnoreCase) OrElse host = "." OrElse
                host.Equals(Environment.MachineName, StringComparison.OrdinalIgnoreCase) Then Return True
            Dim address As Global.System.Net.IPAddress = Nothing
            If Not Global.System.Net.IPAddress.TryParse(host, address) Then Return False
            If Global.System.Net.IPAddress.IsLoopback(address) Then Return True
            For Each nic As Global.System.Net.NetworkInformation.NetworkInterface In Global.System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
                For Each ua As Global.System.Net.NetworkInformation.UnicastIPAddressInformation In nic.GetIPProperties().UnicastAddresses
                    If ua.Address.Equals(address) Then Return True
                Next
            Next
            Return False
        End Function

        ''' <summary>The folder of a share, from the record Windows (and the WMI stand-in) keeps.</summary>
        Private Shared Function ShareFolder(ByVal share As String) As String
            Dim key As Global.Microsoft.Win32.RegistryKey = Global.Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\LanmanServer\Shares")
            If key Is Nothing Then Return Nothing
            Dim record As Object = key.GetValue(share)
            key.Close()
            If TypeOf record Is String Then Return CStr(record)
            If TypeOf record Is String() Then
                For Each entry As String In CType(record, String())
                    If entry.StartsWith("Path=", StringComparison.OrdinalIgnoreCase) Then Return entry.Substring(5)
                Next
            End If
            Return Nothing
        End Function

        Public Overrides Sub Open()
            If Inner IsNot Nothing Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            Dim path As String = FilePath()
            If Not Global.System.IO.File.Exists(path) Then Throw New OleDbException("Could not find file '" & SourcePath() & "'.")
            Dim c As New SqliteConnection("Data Source=" & path & ";Version=3")
            Try
                c.Open()
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
            Inner = c
        End Sub

        Public Overrides Sub Close()
            If Inner Is Nothing Then Return
            Inner.Close()
            Inner.Dispose()
            Inner = Nothing
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        ''' <summary>
        ''' Throws here, so no transaction can be started; the real Jet connection begins one.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Throw New NotSupportedException()
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function
    End Class

    Public Class OleDbException
        Inherits DbException

        Public Sub New(ByVal message As String, Optional ByVal inner As Exception = Nothing)
            ' This is a public constructor that takes only a message; the real OleDbException is
            ' built by the provider and carries an Errors collection, which this one lacks.
            MyBase.New(message, inner)
        End Sub
    End Class

End Namespace
