Imports System.IO
Imports System.Text

#If MONO Then
#Else
Imports ICSharpCode.SharpZipLib.Zip
#End If

Module GeneralFunctions

    ''' <summary>
    ''' Searches input string and extracts the RecordGroup assignment for UD's of the specified UDSET number.
    ''' </summary>
    ''' <param name="InputString">String of all UD group assignments to search in. (For CategoryItem, separator = '|'.)</param>
    ''' <param name="SetNumber">The UD Set No. of the UD for which to pick out the RecordGroupIndex.</param>
    ''' <returns>The parts of the UD assignment of the specified set (string array); Nothing if not found.</returns>
    ''' <remarks>Tested and in operation - v1.3.0</remarks>
    Function GetUDAssignment(ByVal InputString As String, ByVal SetNumber As Integer) As Array
        Dim intSetNumber As Integer
        ' An Integer compared with Nothing tests for zero, so a SetNumber of 0 falls back to
        ' ud_set in the first settings row.
        If SetNumber = Nothing Then
            intSetNumber = terminal_screen.ds.Tables("settings").Rows(0)("ud_set")
        Else
            intSetNumber = SetNumber
        End If
        Dim StrArr() As String = Split(InputString, "|")
        For Each item As String In StrArr
            Dim item_StrArr() As String = Split(item, ".")
            ' Items that do not split into exactly four parts are skipped.
            If item_StrArr.Length() = 4 Then
                If item_StrArr(0) = intSetNumber Then
                    Return item_StrArr
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches input string and removes the UD assignment for the specified UD SetNumber. 
    ''' </summary>
    ''' <param name="InputString">String of all UD group assignments to search in. (For CategoryItem, separator = '|'.)</param>
    ''' <param name="SetNumber">The UD SetNumber for which to remove the assignment.</param>
    ''' <returns>The input string with the relevant UD assignment removed. Returns "-1" if no other assignments found.</returns>
    ''' <remarks>Tested and in operation - v1.3.0</remarks>
    Function RemoveUDAssignment(ByVal InputString As String, ByVal SetNumber As Integer) As String
        Dim MainStringArr() As String = Split(InputString, "|")
        Dim OutputList As New List(Of String)
        For Each item As String In MainStringArr
            Dim item_StrArr() As String = Split(item, ".")
            ' Items without exactly four parts are dropped from the output along with the removed
            ' set.
            If item_StrArr.Length() = 4 Then
                If item_StrArr(0) <> SetNumber Then
                    OutputList.Add(item)
                End If
            End If
        Next
        Dim OutputString As String = ""
        If OutputList.Count > 0 Then
            For Each item As String In OutputList
                OutputString = OutputString & item & "|"
            Next
            OutputString = OutputString.TrimEnd("|")
            Return OutputString
        Else
            Return "-1" 'if empty, return negative number
        End If
    End Function

    ''' <summary>
    ''' Adds a UD assignment to a list of assignments. This function also automatically checks for and removes or overwrites an assignment for that SetNumber if one already exists.
    ''' </summary>
    ''' <param name="InputString">String of all UD group assignments to add to. (For CategoryItem, separator = '|'.)</param>
    ''' <param name="SetNumber">The UD SetNumber for which to add the assignment.</param>
    ''' <param name="KeyNumber">The key number of the RecordGroup.</param>
    ''' <param name="GroupIndex">The index number within the RecordGroup.</param>
    ''' <returns>The input string with the new UD assignment added.</returns>
    ''' <remarks>Tested and in operation - v1.3.0</remarks>
    Function AddUDAssignment(ByVal InputString As String, ByVal SetNumber As Integer, ByVal KeyNumber As Integer, ByVal GroupIndex As Integer) As String
        InputString = RemoveUDAssignment(InputString, SetNumber) 'first, check for and remove any UD assignments of the same set number
        If InputString <> "-1" Then
            Return InputString & "|" & SetNumber & "." & KeyNumber & "." & GroupIndex & "." & "0"
        Else
            Return SetNumber & "." & KeyNumber & "." & GroupIndex & "." & "0"
        End If
    End Function

    ''' <summary>
    ''' Basic functions to perform Base64 FORMAT Encoding/Decoding (not encryption).
    ''' </summary>
    Public Class CryptBase64

        ''' <summary>
        ''' Function to encode a string and return the encoded value.
        ''' </summary>
        ''' <param name="input_string">String to encode.</param>
        ''' <returns>Encoded string value.</returns>
        Function EncodeString(ByVal input_string As String) As String
            ' ASCII turns any character above 127 into "?", so such text does not survive a round
            ' trip.
            Dim plainTextBytes() As Byte = System.Text.Encoding.ASCII.GetBytes(input_string)
            Return (Convert.ToBase64String(plainTextBytes))
        End Function

        ''' <summary>
        ''' Function to decode an encoded string and return the decoded value.
        ''' If an invalid value is input then the error is trapped and the input string value is returned unmodified.
        ''' An invalid value is one at least one character of which is not in the set of (in descending order):
        ''' 
        ''' - Lower case alphas ('a' - 'z').
        ''' - Upper case alphas ('A' - 'Z')
        ''' - Numerals (0 - 9).
        ''' - + (plus), / (forward slash), and = (the equals sign is the padding character).
        ''' </summary>
        ''' <param name="input_string">Encoded string to decode.</param>
        ''' <returns>Decoded string value. If error, returns input string unchanged.</returns>
        ''' <remarks>Tested and in operation - v1.3.0</remarks>
        Function DecodeString(ByVal input_string As String) As String
            If input_string.Length >= 2 Then 'the shortest base64 encoded string is 2 characters long; contains a 1-char string with pad
                Try
                    Dim encodedDataAsBytes() As Byte
                    ' Any string that is valid Base64, such as "abcd", is decoded even if it was
                    ' never encoded.
                    encodedDataAsBytes = System.Convert.FromBase64String(input_string)
                    Return System.Text.Encoding.ASCII.GetString(encodedDataAsBytes)
                Catch ex As System.FormatException
                    'string not base64 - element not encoded
                    Return input_string 'return input string unmodified
                End Try
            Else 'the encoded string is too short to be decoded
                Return input_string 'return input string unmodified
            End If
        End Function

    End Class
    
    Public Class DBFunctions

        ''' <summary>
        ''' Returns the specified data row from an input MS-Access table on the basis of the primary column value.
        ''' </summary>
        ''' <param name="TableName">Name of the table from which to return a row.</param>
        ''' <param name="PrimaryColumn">Name of the Primary Column from which to return the row.</param>
        ''' <param name="PrimaryRowID">Key value (of specified Primary Column) of required row.</param>
        ''' <returns>The first matching row.</returns>
        Function GetSingleRow(ByVal TableName As String, ByVal PrimaryColumn As String, ByVal PrimaryRowID As String) As DataRow

            ' Terminal mode 1 reads the database from the share on the host named by server_ip;
            ' any other mode uses the local Database folder.
            Dim oledbConnection As New System.Data.OleDb.OleDbConnection()
            If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then
                oledbConnection.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & terminal_screen.ds.Tables("settings").Rows(0)("server_ip") & "/Database/epos-db.mdb"
            Else
                oledbConnection.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\epos-db.mdb"
            End If

            Dim oledbComm As String 'create a new variable for SQL querystring
            Dim table As New DataTable 'New datatable to store the transaction data
            ' TableName and PrimaryColumn become part of the SQL text and must be real table and
            ' column names; only the key is passed as a parameter.
            oledbComm = "SELECT * FROM " & TableName & " WHERE " & PrimaryColumn & " = ?" 'SQL querystring - retrieve the data from the table
            Dim oledbData As New OleDb.OleDbDataAdapter(oledbComm, oledbConnection) 'populate the datatable with the SQL query
            ' OleDb parameters are bound by position, so the name "?" plays no part; a Nothing key
            ' is sent as an empty string.
            oledbData.SelectCommand.Parameters.AddWithValue("?", If(PrimaryRowID, ""))
            ' Fill opens the connection if it is closed and closes it again afterwards.
            oledbData.Fill(table) 'populate the datatable with the SQL query
            ' The key must match at least one row; an empty result makes Rows(0) throw an
            ' IndexOutOfRangeException.
            Return table.Rows(0)

        End Function

    End Class

    Public Class ZIPFunctions

#If MONO Then
        'Mono does not work with SharpZipLib, so must have different functions here
#Else

        ''' <summary>
        ''' Writes every input file as a top-level entry of a new archive; File.Create replaces any
        ''' existing file at OutputArchiveName.
        ''' </summary>
        Sub ZipTheseFiles(ByVal InputFiles As List(Of String), ByVal OutputArchiveName As String)
            Dim zipStream As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(OutputArchiveName)) 'make ZIP stream
            ' Level 5 sits midway on the 0 to 9 scale, trading archive size against speed.
            zipStream.SetLevel(5)

            'append each file to the ZIP stream
            For Each InputFile As String In InputFiles
                Dim fs As FileStream = File.OpenRead(InputFile)
                ' The whole file is held in memory; a zero-length file gives an empty buffer.
                Dim buffer(fs.Length - 1) As Byte
                fs.Read(buffer, 0, buffer.Length)
                Dim entryName As String = ""

                ' Each input must contain a path separator. Only the name after the last one is
                ' kept, so two inputs with the same file name give duplicate entries.
                If InputFile.Contains("\") Then
                    entryName = InputFile.Remove(0, InputFile.LastIndexOf("\") + 1)
                ElseIf InputFile.Contains("/") Then
                    entryName = InputFile.Remove(0, InputFile.LastIndexOf("/") + 1)
                Else
                    MsgBox("Error in input ZIP filename! - Process must exit.", MsgBoxStyle.Exclamation)
                    fs.Close()
                    zipStream.Finish()
                    zipStream.Close()
                    Exit Sub 'nothing can be done with this - should never happen
                End If

                'setup new entry
                Dim zipEntry As New ZipEntry(entryName)
                zipEntry.DateTime = DateTime.Now
                ' Size is read here while the stream is still open, before fs.Close below.
                zipEntry.Size = fs.Length
                'commence entry
                fs.Close()
                zipStream.PutNextEntry(zipEntry)
                zipStream.Write(buffer, 0, buffer.Length)
            Next

            'write the file to disk
            zipStream.Finish()
            ' Finish writes the archive's central directory; without it the file cannot be opened
            ' as a ZIP.
            zipStream.Close()
        End Sub

#End If

    End Class

End Module
