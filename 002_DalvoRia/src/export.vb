''' <summary>
''' Exports the report currently in the reports window's list to a CSV file. Load proposes a
''' time-stamped name under the CSV folder, and Browse can change it. Export reads columns and items
''' straight from reports.ListView1 as they stand, writes the file, logs the export and closes; an
''' error shows a message and keeps the dialog open.
''' </summary>
Public Class export

    Private Sub export_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only an empty box gets the default name, which is stamped to the second.
        If txt_file.Text = "" Then txt_file.Text = terminal_screen.path & "\CSV\report_" & Now.ToString("yyyyMMdd_HHmmss") & ".csv"
    End Sub

    Private Sub btn_browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_browse.Click
        SaveFileDialog.FileName = txt_file.Text
        If SaveFileDialog.ShowDialog = DialogResult.OK Then txt_file.Text = SaveFileDialog.FileName
    End Sub

    ''' <summary>
    ''' Writes the visible columns of the reports list in on-screen order, a header line first and
    ''' one line per row, the totals row included.
    ''' </summary>
    Private Sub btn_export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_export.Click
        Dim list As ListView = reports.ListView1
        Dim columns As New SortedDictionary(Of Integer, ColumnHeader)

        ' Zero-width columns are hidden on screen and stay out of the file.
        For Each col As ColumnHeader In list.Columns
            ' DisplayIndex keys give on-screen order, and display indexes are unique, so Add never
            ' meets a duplicate.
            If col.Width > 0 Then columns.Add(col.DisplayIndex, col)
        Next

        Try
            ' False overwrites any existing file.
            Dim csv As New IO.StreamWriter(txt_file.Text, False, System.Text.Encoding.UTF8)
            Dim line As New List(Of String)

            For Each col As ColumnHeader In columns.Values
                line.Add(csv_field(col.Text))
            Next
            csv.WriteLine(Join(line.ToArray, ","))

            For Each item As ListViewItem In list.Items
                line.Clear()
                For Each col As ColumnHeader In columns.Values
                    ' col.Index picks the column's own sub-item wherever it is displayed, and an
                    ' item with fewer cells gets an empty field.
                    If col.Index < item.SubItems.Count Then line.Add(csv_field(item.SubItems(col.Index).Text)) Else line.Add("")
                Next
                csv.WriteLine(Join(line.ToArray, ","))
            Next
            csv.Close()

            terminal_screen.WriteSysLog("<RS> Report exported to " & txt_file.Text)
            MsgBox("Report exported successfully!", MsgBoxStyle.Information)
            Me.Close()
        Catch ex As Exception
            MsgBox("The report could not be exported!" & vbCr & vbCr & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Function csv_field(ByVal value As String) As String
        If value Is Nothing Then Return ""
        ' Example: 5" tube, blue is written as "5"" tube, blue".
        If value.Contains(",") Or value.Contains("""") Or value.Contains(vbLf) Then Return """" & value.Replace("""", """""") & """"
        Return value
    End Function

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub
End Class
