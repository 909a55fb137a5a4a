' Lets the user edit up to three custom text fields for a transaction, laid out from the first row
' of terminal_screen's settings table. Load hides unused fields, sizes the rest and stacks them,
' then fills them from one of two sources. When SavedTransactionMode is True, the row for
' SavedTransactionID is read through OleDb into TransTable, and save writes it back through the
' same adapter. Otherwise the text comes from, and goes back to, terminal_screen.CustomText1 to 3.
' Callers must set both mode fields before the form loads.
Imports System.Data.OleDb

Public Class custom

    ''' <summary>
    ''' Read in Load and again in save; it selects the database row path or the in-memory
    ''' terminal_screen path.
    ''' </summary>
    Friend SavedTransactionMode As Boolean
    Friend SavedTransactionID As Integer

    ''' <summary>
    ''' Filled in Load and reused by btn_save_Click, so the update is generated from the same
    ''' SelectCommand and is applied to the same row.
    ''' </summary>
    Dim da_custom As OleDbDataAdapter
    Dim sql As String
    Dim con As New OleDbConnection
    Dim TransTable As New DataTable

    Private Sub btn_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exit.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub custom_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A name of "-1" marks a custom field as unused; this message covers the case where all
        ' three are unused.
        If terminal_screen.ds.Tables("settings").Rows(0)("custom_field_name_1") = "-1" And terminal_screen.ds.Tables("settings").Rows(0)("custom_field_name_2") = "-1" And terminal_screen.ds.Tables("settings").Rows(0)("custom_field_name_3") = "-1" Then
            MsgBox("You have not yet setup any custom transaction fields." & vbCrLf & vbCrLf & "To do this go to the admin section > General Settings > Backup / Custom page.", MsgBoxStyle.Information)
            Me.Close()
        End If


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' expand form and add data (for saved transactions) if necessary.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        If terminal_screen.ds.Tables("settings").Rows(0)("custom_field_name_1") = "-1" Then
            gb_1.Height = 0
            gb_1.Hide()
        Else
            gb_1.Text = terminal_screen.ds.Tables("settings").Rows(0)("custom_field_name_1")
            ' A configured length above 70 makes the box multiline, 100 pixels high, and grows its
            ' group box to 145.
            txt_1.MaxLength = terminal_screen.ds.Tables("settings").Rows(0)("custom_field_length_1")

            If terminal_screen.ds.Tables("settings").Rows(0)("custom_field_length_1") > 70 Then
                txt_1.Multiline = True
                txt_1.ScrollBars = ScrollBars.Vertical
                txt_1.Height = 100
                gb_1.Height = 145
            End If
        End If

        If terminal_screen.ds.Tables("settings").Rows(0)("custom_field_name_2") = "-1" Then
            gb_2.Height = 0
            gb_2.Hide()
        Else
            gb_2.Text = terminal_screen.ds.Tables("settings").Rows(0)("custom_field_name_2")
            txt_2.MaxLength = terminal_screen.ds.Tables("settings").Rows(0)("custom_field_length_2")

            If terminal_screen.ds.Tables("settings").Rows(0)("custom_field_length_2") > 70 Then
                txt_2.Multiline = True
                txt_2.ScrollBars = ScrollBars.Vertical
                txt_2.Height = 100
                gb_2.Height = 145
            End If
        End If

        If terminal_screen.ds.Tables("settings").Rows(0)("custom_field_name_3") = "-1" Then
            gb_3.Height = 0
            gb_3.Hide()
        Else
            gb_3.Text = terminal_screen.ds.Tables("settings").Rows(0)("custom_field_name_3")
            txt_3.MaxLength = terminal_screen.ds.Tables("settings").Rows(0)("custom_field_length_3")

            If terminal_screen.ds.Tables("settings").Rows(0)("custom_field_length_3") > 70 Then
                txt_3.Multiline = True
                txt_3.ScrollBars = ScrollBars.Vertical
                txt_3.Height = 100
                gb_3.Height = 145
            End If
        End If

        ' Hidden groups have height 0, so they take no space. For example, if gb_1 is 145 and gb_2
        ' is hidden, gb_3 lands at 45+145+10+0 = 200.
        gb_2.Location = New System.Drawing.Point(12, 45 + gb_1.Height)
        gb_3.Location = New System.Drawing.Point(12, 45 + gb_1.Height + 10 + gb_2.Height)

        ' For example, with all three groups expanded to 145, the form is 145 + 435 = 580 high.
        Me.Height = 145 + gb_1.Height + gb_2.Height + gb_3.Height


        ''''''''''''''''''''''''''''''
        'set up data if necessary.
        ''''''''''''''''''''''''''''''''

        If SavedTransactionMode = True Then
            ' Terminal mode 1 opens the database file on the server share named by server_ip; any
            ' other mode opens it under the local application path.
            If terminal_screen.ds.Tables("settings").Rows(0)("terminal_mode") = 1 Then
                con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = //" & terminal_screen.ds.Tables("settings").Rows(0)("server_ip") & "/Database/epos-db.mdb"
            Else
                con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\epos-db.mdb"
            End If

            ' OleDb binds ? placeholders by position, so the name given to the parameter below is
            ' not used for matching.
            sql = "SELECT * FROM transactions WHERE transaction_id = ?"
            da_custom = New OleDbDataAdapter(sql, con)
            da_custom.SelectCommand.Parameters.AddWithValue("@transaction_id", SavedTransactionID)
            da_custom.Fill(TransTable)

            ' Exactly one matching row is required; zero rows, or a duplicate ID, leads to the
            ' error branch.
            If TransTable.Rows.Count = 1 Then
                txt_1.Text = TransTable.Rows(0)("transaction_custom_1")
                txt_2.Text = TransTable.Rows(0)("transaction_custom_2")
                txt_3.Text = TransTable.Rows(0)("transaction_custom_3")
            Else
                MsgBox("Error finding custom data for this transaction!", MsgBoxStyle.Exclamation)
                Me.Close()
                ' Disposed once Load has returned: ShowDialog still uses the form after Load.
                Me.BeginInvoke(New MethodInvoker(AddressOf Me.Dispose))
            End If
        Else
            txt_1.Text = terminal_screen.CustomText1
            txt_2.Text = terminal_screen.CustomText2
            txt_3.Text = terminal_screen.CustomText3
        End If

    End Sub

    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click


        If SavedTransactionMode = True Then
            Try
                ' The builder derives the update command from da_custom's SELECT; this requires
                ' the result set to include a primary key or unique column.
                Dim builder As OleDbCommandBuilder = New OleDbCommandBuilder(da_custom)

                TransTable.Rows(0)("transaction_custom_1") = txt_1.Text
                TransTable.Rows(0)("transaction_custom_2") = txt_2.Text
                TransTable.Rows(0)("transaction_custom_3") = txt_3.Text

                ' Update sends only rows whose state changed, so this writes the single edited
                ' transaction row.
                da_custom.Update(TransTable)

            Catch ex As Exception
                MsgBox("Error during saving custom transaction information!" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try
            ' Only a saved update refreshes the reports view; after an error the form stays open.
            reports.btn_till.PerformClick()

        Else
            ' In this mode nothing is written to the database; the values are kept on
            ' terminal_screen for later use.
            terminal_screen.CustomText1 = txt_1.Text
            terminal_screen.CustomText2 = txt_2.Text
            terminal_screen.CustomText3 = txt_3.Text
        End If

        MsgBox("Custom transaction information saved!", MsgBoxStyle.Information)
        Me.Close()
        Me.Dispose()

    End Sub

End Class
