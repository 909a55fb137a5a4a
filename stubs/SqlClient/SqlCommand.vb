' Stand-in for the head-office MS SQL server reached through System.Data.SqlClient, over SQLite
' (see SqlConnection.vb). This file: the command, the data adapter and the bulk copy, turning the
' T-SQL the HQ worker sends (TRUNCATE TABLE, GetDate(), 'TRUE'/'FALSE' into bit columns, @ names)
' into SQLite's.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.SqlClient

    Public Class SqlCommand
        Inherits DbCommand

        Private Inner As New SqliteCommand()
        Private conn As SqlConnection
        Private text As String

        Public Sub New(ByVal cmdText As String, ByVal connection As SqlConnection)
            text = cmdText
            conn = connection
        End Sub

        ''' <summary>The T-SQL the HQ worker uses, in SQLite's words.</summary>
        Friend Shared Function Translate(ByVal sql As String) As String
            ' SqlClient sends command text to the server unchanged; this stub rewrites it each
            ' time a command runs, while CommandText still returns the text as it was set.
            sql = Regex.Replace(sql, "^\s*TRUNCATE\s+TABLE\s+", "DELETE FROM ", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "GetDate\(\)", "datetime('now','localtime')", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "'TRUE'", "1", RegexOptions.IgnoreCase)
            Return Regex.Replace(sql, "'FALSE'", "0", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>The SQLite command for this text on the open connection.</summary>
        Private Function Prepared(ByVal what As String) As SqliteCommand
            If conn Is Nothing OrElse conn.Inner Is Nothing Then Throw New InvalidOperationException(what & " requires an open and available Connection. The connection's current state is closed.")
            Inner.Connection = conn.Inner
            Inner.CommandText = Translate(text)
            Return Inner
        End Function

        ''' <summary>
        ''' A SQLite parameter collection here, where SqlClient gives a SqlParameterCollection.
        ''' </summary>
        Public Shadows ReadOnly Property Parameters As SqliteParameterCollection
            Get
                Return Inner.Parameters
            End Get
        End Property

        Public Overrides Property CommandText As String
            Get
                Return text
            End Get
            Set(ByVal value As String)
                text = value
            End Set
        End Property

        ''' <summary>
        ''' Kept but never handed to the SQLite command, so unlike SqlClient no command timeout is
        ''' enforced.
        ''' </summary>
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return conn
            End Get
            Set(ByVal value As DbConnection)
                conn = value
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return Inner.Parameters
            End Get
        End Property

        Protected Overrides Property DbTransaction As DbTransaction

        ''' <summary>
        ''' Cancel and Prepare are empty in this stub, whereas SqlClient tries to cancel a running
        ''' command and prepares the command on the server.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return Inner.CreateParameter()
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return Prepared("ExecuteNonQuery").ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return Prepared("ExecuteScalar").ExecuteScalar()
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return Prepared("ExecuteReader").ExecuteReader(behavior)
        End Function
    End Class

    Public Class SqlDataAdapter
        Inherits DbDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As SqlConnection)
            SelectCommand = New SqlCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(ByVal selectCommand As SqlCommand)
            Me.SelectCommand = selectCommand
        End Sub
    End Class

    ''' <summary>Source column name to destination column name, in the order added.</summary>
    Public Class SqlBulkCopyColumnMappingCollection
        Inherits List(Of KeyValuePair(Of String, String))

        Public Overloads Sub Add(ByVal sourceColumn As String, ByVal destinationColumn As String)
            Add(New KeyValuePair(Of String, String)(sourceColumn, destinationColumn))
        End Sub
    End Class

    ''' <summary>Loads a table's rows into a server table, one INSERT per row in one transaction.</summary>
    Public Class SqlBulkCopy
        Implements IDisposable

        Private conn As SqlConnection

        Public Property BulkCopyTimeout As Integer = 30
        Public Property DestinationTableName As String
        Public ReadOnly Property ColumnMappings As New SqlBulkCopyColumnMappingCollection

        Public Sub New(ByVal connectionString As String)
            conn = New SqlConnection(connectionString)
        End Sub

        Public Sub WriteToServer(ByVal table As DataTable)
            Dim names As New List(Of String), marks As New List(Of String)
            ' With no mappings added, this stub builds an INSERT with no columns, whereas
            ' SqlBulkCopy then maps columns by position.
            For i As Integer = 0 To ColumnMappings.Count - 1
                names.Add("[" & ColumnMappings(i).Value & "]")
                marks.Add("@p" & i)
            Next
            If conn.Inner Is Nothing Then conn.Open()
            Using tx As SqliteTransaction = conn.Inner.BeginTransaction()
                Using cmd As New SqliteCommand("INSERT INTO [" & DestinationTableName & "] (" & String.Join(",", names) & ") VALUES (" & String.Join(",", marks) & ")", conn.Inner, tx)
                    cmd.CommandTimeout = BulkCopyTimeout
                    For Each row As DataRow In table.Rows
                        cmd.Parameters.Clear()
                        For i As Integer = 0 To ColumnMappings.Count - 1
                            cmd.Parameters.AddWithValue("@p" & i, row(ColumnMappings(i).Key))
                        Next
                        cmd.ExecuteNonQuery()
                    Next
                End Using
                tx.Commit()
            End Using
        End Sub

        Public Sub Close()
            conn.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace
