' Stand-in for the Jet engine behind System.Data.OleDb (PROVIDER=Microsoft.Jet.OLEDB.4.0).
' This file: the command and its positional ? parameters, run on SQLite after JetSql turns the
' Jet SQL into SQLite's.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Only Currency is defined here, and it is the only type that JetSql.ToStored acts on; the
    ''' real OleDbType enum has many more members.
    ''' </summary>
    Public Enum OleDbType
        Currency = 6
    End Enum

    Public Class OleDbCommand
        Inherits DbCommand

        Private command_text As String = ""
        Private con As OleDbConnection
        Private ReadOnly params As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            command_text = cmdText
            con = connection
        End Sub

        Public Overrides Property CommandText As String
            Get
                Return command_text
            End Get
            Set(ByVal value As String)
                command_text = value
            End Set
        End Property

        Public Shadows Property Connection As OleDbConnection
            Get
                Return con
            End Get
            Set(ByVal value As OleDbConnection)
                con = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return con
            End Get
            Set(ByVal value As DbConnection)
                con = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return params
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return params
            End Get
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.Both

        ''' <summary>
        ''' Does nothing here, so a running command cannot be stopped; the real Cancel asks the
        ''' provider to stop it.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' Does nothing here; the real Prepare prepares the command on the provider.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter
        End Function

        ''' <summary>The SQLite command for this text and these values, on the open connection.</summary>
        Private Function Inner(ByVal caller As String) As SqliteCommand
            If con Is Nothing OrElse con.Inner Is Nothing Then
                Throw New InvalidOperationException(caller & " requires an open and available Connection. The connection's current state is closed.")
            End If
            Dim c As New SqliteCommand(JetSql.ToSqlite(command_text, con.Inner), con.Inner)
            c.CommandTimeout = CommandTimeout
            For Each p As OleDbParameter In params
                c.Parameters.Add(New SqliteParameter With {.Value = JetSql.ToStored(p.Value, p.OleDbType)})
            Next
            Return c
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Try
                Using c As SqliteCommand = Inner("ExecuteNonQuery")
                    ' Empty text returns 0 here. That includes an ALTER COLUMN, which JetSql has
                    ' already carried out and turned into "". The real command throws
                    ' InvalidOperationException when CommandText is empty.
                    If c.CommandText = "" Then Return 0
                    Return c.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using r As DbDataReader = ExecuteDbDataReader(CommandBehavior.Default)
                If r.Read() AndAlso r.FieldCount > 0 Then Return r.GetValue(0)
                Return Nothing
            End Using
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Try
                Dim c As SqliteCommand = Inner("ExecuteReader")
                Dim r As New OleDbDataReader(c.ExecuteReader(behavior And Not CommandBehavior.CloseConnection))
                If (behavior And CommandBehavior.CloseConnection) <> 0 Then r.CloseWith = con
                Return r
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function
    End Class

    Public Class OleDbParameter
        Inherits DbParameter

        ''' <summary>
        ''' Defaults to -1 here, which is not a member of the enum. The real OleDbParameter defaults
        ''' to VarWChar and infers the type from Value.
        ''' </summary>
        Public Property OleDbType As OleDbType = -1
        ''' <summary>
        ''' This is a separate field here, not kept in step with OleDbType as it is in the real
        ''' parameter.
        ''' </summary>
        Public Overrides Property DbType As DbType = DbType.Object
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object

        Public Overrides Sub ResetDbType()
            DbType = DbType.Object
        End Sub
    End Class

    ''' <summary>Jet binds by position: names are kept but play no part.</summary>
    Public Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly list As New List(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .Value = value}
            list.Add(p)
            Return p
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .OleDbType = oleDbType}
            list.Add(p)
            Return p
        End Function

        ''' <summary>
        ''' A null value is added to the list as it is, and later fails in OleDbCommand.Inner; the
        ''' real collection throws ArgumentNullException at once.
        ''' </summary>
        Public Overrides Function Add(ByVal value As Object) As Integer
            list.Add(CType(value, OleDbParameter))
            Return list.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return list
            End Get
        End Property

        Public Overrides Sub Clear()
            list.Clear()
        End Sub

        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return list.Contains(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(list, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return list.GetEnumerator()
        End Function

        Protected Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return list(index)
        End Function

        Protected Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return list(IndexOf(parameterName))
        End Function

        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return list.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return list.FindIndex(Function(p) p.ParameterName = parameterName)
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            list.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            list.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub RemoveAt(ByVal index As Integer)
            list.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            list.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            list(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            list(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub
    End Class

End Namespace
