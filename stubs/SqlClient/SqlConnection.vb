' Stand-in for the head-office MS SQL server reached through System.Data.SqlClient. Only the types
' and members the HQ worker calls, over SQLite (Mono.Data.Sqlite): each catalog (EE_MS_<network>)
' is the SQLite file <catalog>.db in the folder named by the environment variable HQ_SQL_DIR, and the
' server answers only on this machine's address. Schema: hq-schema.sql beside this file.
' This file: the connection and the exception.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.SqlClient

    Public Class SqlException
        Inherits DbException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class SqlConnection
        Inherits DbConnection

        Private conn_string As String = ""
        Friend Inner As SqliteConnection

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

        ''' <summary>A part of the connection string by its keyword, "" when absent.</summary>
        Friend Function Part(ByVal keyword As String) As String
            For Each p As String In conn_string.Split(";"c)
                Dim kv() As String = p.Split(New Char() {"="c}, 2)
                If kv.Length = 2 AndAlso kv(0).Trim.Equals(keyword, StringComparison.OrdinalIgnoreCase) Then Return kv(1).Trim
            Next
            Return ""
        End Function

        Public Overrides ReadOnly Property Database As String
            Get
                Return Part("Initial Catalog")
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Part("Data Source")
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return "10.50.0000"
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                If Inner Is Nothing Then Return ConnectionState.Closed
                Return ConnectionState.Open
            End Get
        End Property

        Public Overrides Sub Open()
            If Inner IsNot Nothing Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            ' Data Source is host[,port]; only this machine has a server.
            Dim host As String = DataSource.Split(","c)(0).Trim
            Dim folder As String = Environment.GetEnvironmentVariable("HQ_SQL_DIR")
            If Not (host = "127.0.0.1" Or host.Equals("localhost", StringComparison.OrdinalIgnoreCase) Or host = "." Or host = "(local)") Or String.IsNullOrEmpty(folder) Then
                Throw New SqlException("A network-related or instance-specific error occurred while establishing a connection to SQL Server. The server was not found or was not accessible. (provider: TCP Provider, error: 0 - No connection could be made to '" & DataSource & "'.)")
            End If
            Dim file As String = IO.Path.Combine(folder, Database & ".db")
            If Database = "" Or Not IO.File.Exists(file) Then
                Throw New SqlException("Cannot open database """ & Database & """ requested by the login. The login failed." & vbCrLf & "Login failed for user '" & Part("User ID") & "'.")
            End If
            Inner = New SqliteConnection("Data Source=" & file & ";Version=3")
            Inner.Open()
        End Sub

        Public Overrides Sub Close()
            If Inner IsNot Nothing Then Inner.Close() : Inner.Dispose()
            Inner = Nothing
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Return Inner.BeginTransaction()
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New SqlCommand("", Me)
        End Function
    End Class

End Namespace
