' Stand-in for the Jet engine behind System.Data.OleDb (PROVIDER=Microsoft.Jet.OLEDB.4.0).
' This file: the Jet SQL that the parts send, turned into SQLite's; the Jet column types read back
' from the declared types; values stored as Jet's read back. Tables keep Jet's type names as
' their declared types (YESNO, CURRENCY, SINGLE, TEXT(n), MEMO ...).
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Module JetSql

        Private ReadOnly Invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Private Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"

        ''' <summary>The .NET type Jet gives a column of this declared type; Nothing if none declared.</summary>
        Friend Function JetType(ByVal declared As String) As Type
            Dim name As String = Regex.Match(If(declared, ""), "^\s*([A-Za-z]*)").Groups(1).Value.ToUpperInvariant()
            Select Case name
                Case "" : Return Nothing
                Case "YESNO", "BIT", "BOOLEAN", "LOGICAL" : Return GetType(Boolean)
                Case "CURRENCY", "MONEY", "DECIMAL", "NUMERIC" : Return GetType(Decimal)
                Case "COUNTER", "AUTOINCREMENT", "LONG", "INT", "INTEGER" : Return GetType(Integer)
                Case "SHORT", "SMALLINT" : Return GetType(Short)
                Case "BYTE", "TINYINT" : Return GetType(Byte)
                Case "SINGLE", "REAL" : Return GetType(Single)
                Case "DOUBLE", "FLOAT" : Return GetType(Double)
                Case "DATETIME", "DATE", "TIME" : Return GetType(Date)
                Case "BINARY", "VARBINARY", "LONGBINARY", "OLEOBJECT", "BLOB" : Return GetType(Byte())
                Case Else : Return GetType(String)
            End Select
        End Function

        ''' <summary>A parameter value as the SQLite file keeps it (dates as sortable text, Yes as 1).</summary>
        Friend Function ToStored(ByVal value As Object, ByVal type As OleDbType) As Object
            If value Is Nothing OrElse IsDBNull(value) Then Return DBNull.Value
            If type = OleDbType.Currency Then value = CDec(value)
            If TypeOf value Is Boolean Then Return If(CBool(value), 1, 0)
            If TypeOf value Is Date Then Return CDate(value).ToString(DateFormat, Invariant)
            If TypeOf value Is Decimal Then Return CDbl(value)
            ' A Single goes in as the number it prints as, as Jet keeps 4-byte values and compares them.
            If TypeOf value Is Single Then Return Double.Parse(CSng(value).ToString("R", Invariant), Invariant)
            Return value
        End Function

        ''' <summary>Jet SQL to SQLite SQL. ALTER COLUMN is done here on the connection and gives "".</summary>
        Friend Function ToSqlite(ByVal sql As String, ByVal con As SqliteConnection) As String
            ' Keep string literals aside so that the rewrites below see only the SQL around them.
            Dim literals As New List(Of String)
            Dim s As String = Regex.Replace(sql, "'(?:[^']|'')*'|#[^#]*#",
                Function(m As Match)
                    Dim t As String = m.Value
                    If t.StartsWith("#") Then t = "'" & Date.Parse(t.Trim("#"c), Invariant).ToString(DateFormat, Invariant) & "'"
                    literals.Add(t)
                    Return ChrW(1) & (literals.Count - 1) & ChrW(1)
                End Function)

            Dim alter As Match = Regex.Match(s, "^\s*ALTER\s+TABLE\s+\[?(\w+)\]?\s+ALTER\s+COLUMN\s+(.+?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If alter.Success Then
                AlterColumn(con, alter.Groups(1).Value, Restore(alter.Groups(2).Value, literals))
                Return ""
            End If
            Dim create As Match = Regex.Match(s, "^(\s*CREATE\s+TABLE\s+[^(]+\()(.*)\)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If create.Success Then
                s = create.Groups(1).Value & String.Join(", ", SplitColumns(create.Groups(2).Value).ConvertAll(AddressOf ColumnDef)) & ")"
            End If
            Dim add As Match = Regex.Match(s, "^(\s*ALTER\s+TABLE\s+\S+\s+ADD\s+)(?:COLUMN\s+)?(.+?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If add.Success Then s = add.Groups(1).Value & "COLUMN " & ColumnDef(add.Groups(2).Value)

            s = Regex.Replace(s, "\bTrue\b", "1", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bFalse\b", "0", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bNow\s*\(\s*\)", "datetime('now','localtime')", RegexOptions.IgnoreCase)
            ' Jet's & joins text and takes Null as "".
            s = Regex.Replace(s, "([\w.\[\]]+|\x01\d+\x01)\s*&\s*([\w.\[\]]+|\x01\d+\x01)", "(IFNULL($1,'') || IFNULL($2,''))")
            Dim top As Match = Regex.Match(s, "^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)
            If top.Success Then s = top.Groups(1).Value & s.Substring(top.Length).TrimEnd(" "c, ";"c) & " LIMIT " & top.Groups(2).Value
            Return Restore(s, literals)
        End Function

        Private Function Restore(ByVal s As String, ByVal literals As List(Of String)) As String
            Return Regex.Replace(s, "\x01(\d+)\x01", Function(m As Match) literals(CInt(m.Groups(1).Value)))
        End Function

        ''' <summary>A column list split at its top-level commas (TEXT(50) keeps its brackets).</summary>
        Private Function SplitColumns(ByVal body As String) As List(Of String)
            Dim parts As New List(Of String)
            Dim depth As Integer = 0
            Dim start As Integer = 0
            For i As Integer = 0 To body.Length - 1
                If body(i) = "("c Then depth += 1
                If body(i) = ")"c Then depth -= 1
                If body(i) = ","c AndAlso depth = 0 Then
                    parts.Add(body.Substring(start, i - start).Trim())
                    start = i + 1
                End If
            Next
            parts.Add(body.Substring(start).Trim())
            Return parts
        End Function

        ''' <summary>
        ''' One Jet column definition in SQLite's words. Counters become SQLite's autoincrement key;
        ''' Yes/No columns are never Null (a Null stored becomes No, as in Jet); text compares
        ''' without case, as in Jet.
        ''' </summary>
        Private Function ColumnDef(ByVal def As String) As String
            Dim m As Match = Regex.Match(def, "^(\[[^\]]+\]|\w+)\s+([A-Za-z]+)(\s*\([\d\s,]*\))?(.*)$", RegexOptions.Singleline)
            If Not m.Success OrElse m.Groups(1).Value.ToUpperInvariant() = "CONSTRAINT" Then Return def
            Dim name As String = m.Groups(1).Value
            Dim type As String = m.Groups(2).Value.ToUpperInvariant()
            Dim size As String = m.Groups(3).Value
            Dim rest As String = m.Groups(4).Value
            Select Case type
                Case "AUTOINCREMENT", "COUNTER"
                    If Regex.IsMatch(rest, "PRIMARY\s+KEY", RegexOptions.IgnoreCase) Then
                        Return name & " INTEGER" & Regex.Replace(rest, "PRIMARY\s+KEY", "PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
                    End If
                    Return name & " INTEGER PRIMARY KEY AUTOINCREMENT" & rest
                Case "YESNO", "BIT"
                    Return name & " YESNO NOT NULL ON CONFLICT REPLACE" & If(rest.ToUpperInvariant().Contains("DEFAULT"), "", " DEFAULT 0") & rest
                Case "TEXT", "MEMO", "CHAR", "VARCHAR", "LONGTEXT"
                    Return name & " " & type & size & " COLLATE NOCASE" & rest
            End Select
            Return def
        End Function

        ''' <summary>
        ''' ALTER TABLE t ALTER COLUMN c type: SQLite has none, so the column's declared type is
        ''' changed in the stored table definition (values stay; they are read by the new type).
        ''' </summary>
        Private Sub AlterColumn(ByVal con As SqliteConnection, ByVal table As String, ByVal def As String)
            Dim column As String = Regex.Match(def, "^\[?(\w+)").Groups(1).Value
            Dim get_sql As New SqliteCommand("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = ? COLLATE NOCASE", con)
            get_sql.Parameters.Add(New SqliteParameter With {.Value = table})
            Dim old_sql As String = TryCast(get_sql.ExecuteScalar(), String)
            If old_sql Is Nothing Then Throw New SqliteException("no such table: " & table)
            Dim m As Match = Regex.Match(old_sql, "^([^(]+\()(.*)\)\s*$", RegexOptions.Singleline)
            Dim columns As List(Of String) = SplitColumns(m.Groups(2).Value)
            Dim index As Integer = columns.FindIndex(Function(c) Regex.IsMatch(c, "^\[?" & column & "\]?\s", RegexOptions.IgnoreCase))
            If index < 0 Then Throw New SqliteException("no such column: " & column)
            columns(index) = ColumnDef(def)
            Dim version As Long = CLng(New SqliteCommand("PRAGMA schema_version", con).ExecuteScalar())
            Dim edit As New SqliteCommand("PRAGMA writable_schema = ON; UPDATE sqlite_master SET sql = ? WHERE type = 'table' AND name = ? COLLATE NOCASE; " &
                                          "PRAGMA schema_version = " & (version + 1) & "; PRAGMA writable_schema = OFF;", con)
            edit.Parameters.Add(New SqliteParameter With {.Value = m.Groups(1).Value & String.Join(", ", columns) & ")"})
            edit.Parameters.Add(New SqliteParameter With {.Value = table})
            edit.ExecuteNonQuery()
        End Sub

    End Module

End Namespace
