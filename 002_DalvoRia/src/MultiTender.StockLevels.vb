' Deducts the quantities of the current checkout lines from the stock table and writes the new
' levels back to the database, with optional syncing to web servers before and after.
' AmmendStockLevels first syncs the checkout's item codes with the web master when web sync and
' level updates are enabled. It then loads only those stock rows through a parameterised query,
' applies each line's quantity times measure, and saves, retrying on concurrency conflicts. Last
' it runs a second sync, reloads terminal_screen's stock data and rebuilds ud_items, timing and
' logging each phase with start_timing and report_time.
Imports System.Drawing.Printing
Partial Public Class MultiTender
    Inherits System.Windows.Forms.Form

#Region "Stock/database fields"

    'Declare DataAdapter, DataSet

    'Definte SQL Query string

    '22/5/10 Pri0

#End Region

    'Edit stock levels
    Private Sub AmmendStockLevels()
        terminal_screen.WriteSysLog("<PS> Begin AmendStockLevels")
        start_timing()
        'Connect to network master if enabled
        If terminal_screen.web_sync_enable = True Then
            If terminal_screen.EEOnlineModule.LevelUpdateEnabled = True Then

                ' The status label is shown only while the web sync runs and is hidden again once
                ' both mode branches have finished.
                Me.lab_systems_status.Visible = True
                Me.lab_systems_status.BackColor = status_green
                Me.lab_systems_status.ForeColor = Color.Black
                Me.lab_systems_status.Width = 270
                Me.lab_systems_status.Text = "Connecting to web server(s). Please wait..." ' Update 4.5 - webserver alert

                ' Builds a comma-separated list of checkout codes, for example lines A, B, C give
                ' "A,B,C," and the trim below leaves "A,B,C".
                Dim ids As String = ""

                For Each row As DataRow In terminal_screen.checkout.Rows
                    ids = ids & row.Item("code") & ","
                Next

                ids = ids.Trim(",")

                ' Modes 0 and 2 sync through SyncLocal and mode 1 through SendNetSync, so any
                ' other mode does no web sync at all.
                If terminal_screen.ds.Tables("settings").Rows(0).Item("terminal_mode") = 0 Or _
                terminal_screen.ds.Tables("settings").Rows(0).Item("terminal_mode") = 2 Then
                    ' Repeats until the sync succeeds or the user answers No, so a failed sync
                    ' never stops the stock update that follows.
                    While True
                        TransactionWorker.ReportProgress(0, "EEO_REPORT_RUNNING")
                        If terminal_screen.EEOnlineModule.SyncLocal("WEB_MASTER", ids) = False Then
                            If MsgBox(terminal_screen.EEOnlineModule.ErrorText & ControlChars.NewLine & ControlChars.NewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                TransactionWorker.ReportProgress(0, "EEO_REPORT_FAILED")
                                Exit While
                            End If
                        Else
                            TransactionWorker.ReportProgress(0, "EEO_LOCAL_REPORT_SYNC_TIME")
                            Exit While
                        End If
                    End While

                End If

                If terminal_screen.ds.Tables("settings").Rows(0).Item("terminal_mode") = 1 Then
                    While True
                        TransactionWorker.ReportProgress(0, "EEO_REPORT_RUNNING")
                        ' In this mode the target and the code list are sent as one pipe-separated
                        ' string.
                        If Not terminal_screen.EEOnlineModule.SendNetSync("WEB_MASTER|" + ids) Then
                            If MsgBox(terminal_screen.EEOnlineModule.ErrorText & ControlChars.NewLine & ControlChars.NewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                TransactionWorker.ReportProgress(0, "EEO_REPORT_FAILED")
                                Exit While
                            End If
                        Else
                            TransactionWorker.ReportProgress(0, "EEO_SERVER_REPORT_SYNC_TIME")
                            Exit While
                        End If
                    End While

                End If
                Me.lab_systems_status.Visible = False
                terminal_screen.WriteSysLog("<PS> EEO Pre-sync time: " + report_time())
                ' Restarts the timer so the next logged time covers only the local database
                ' update.
                start_timing()
            End If
        End If

        'No Connection Needed Now - Take off line like the banks and go offline etc.

        sql = "SELECT * FROM stock WHERE item_id = ?"
        ' Builds one placeholder per checkout line, so three lines give "item_id = ? OR item_id =
        ' ? OR item_id = ?", and stock_codes holds the values in the same order the parameters are
        ' added.
        Dim stock_codes As New List(Of String)

        For Each row As DataRow In terminal_screen.checkout.Rows
            If stock_codes.Count > 0 Then sql += " OR item_id = ?"
            stock_codes.Add(row.Item("code").ToString())
        Next

        ' Counts 5 down to 0, allowing six fill attempts with a 500 ms pause after each of the
        ' first five failures.
        Dim connectionTryCount = 5

        While connectionTryCount >= 0
            Try
                ' A new adapter is built on every attempt so its parameter list is filled exactly
                ' once per try.
                da_stock = New OleDb.OleDbDataAdapter(sql, con)
                For Each code As String In stock_codes
                    da_stock.SelectCommand.Parameters.AddWithValue("?", code)
                Next
                ' Clearing first stops a refill from appending a second copy of rows already held
                ' in the table.
                If ds.Tables.Contains("stock") Then ds.Tables("stock").Rows.Clear()
                da_stock.Fill(ds, "stock")
                Exit While
            Catch ex As Exception
                If connectionTryCount > 0 Then
                    connectionTryCount = connectionTryCount - 1
                    Threading.Thread.Sleep(500)
                Else
                    MsgBox("Error reading stock data during stock level update routine!" & ControlChars.NewLine & ControlChars.NewLine & ex.Message)
                    ' Leaving here skips the deductions, the post-sync and the stock reload.
                    Exit Sub
                End If
            End Try
        End While
        'Cycle through each checkout line
        x = 0
        Dim saved_codes As New List(Of String)
        ' Allows up to 11 save passes; if every pass hits a concurrency conflict the loop ends and
        ' the method carries on to the post-sync.
        While x <= 10

            Dim pending_codes As New List(Of String)
            Try
                ' The command builder derives the update and delete commands from the adapter's
                ' select, and these report a conflict as DBConcurrencyException when a row no
                ' longer matches its original values.
                Dim da_stock_builder As New OleDb.OleDbCommandBuilder(da_stock)

                For i = 0 To terminal_screen.checkout.Rows.Count - 1

                    ' Codes already written in an earlier pass are skipped so a retry never
                    ' deducts them twice.
                    If saved_codes.Contains(terminal_screen.checkout.Rows(i).Item("code").ToString()) Then GoTo track_level_next

                    'Retrieve corresponding stock item from stock table
                    selected_stock = ds.Tables("stock").Select("item_id ='" & Replace(terminal_screen.checkout.Rows(i).Item("code").ToString(), "'", "''") & "'")

                    ' Skips checkout lines with no matching stock row, including rows already
                    ' marked deleted, since Select by default returns only current rows.
                    If selected_stock.Length = 0 Then GoTo track_level_next

                    'If track level not enabled, then continue
                    If selected_stock(0).Item("track_level") = False Then
                        GoTo track_level_next
                    End If

                    If ds.Tables("settings").Rows(0).Item("prompt_return_stock") = True Then
                        ' Negative quantities are returns, and the prompt shows the absolute
                        ' amount, for example quantity -2 with measure 0.5 asks about 1.
                        If terminal_screen.checkout.Rows(i).Item("quantity") < 0 Then

                            If MsgBox("Return to stock: " & Math.Abs(terminal_screen.checkout.Rows(i).Item("quantity") * terminal_screen.checkout.Rows(i).Item("measure")) & " x '" & selected_stock(0).Item("item_description") & "' ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                GoTo track_level_next
                            End If

                        End If
                    End If


                    'Remove from stock the appropriate AMOUNT
                    selected_stock(0).Item("item_stock_level") = selected_stock(0).Item("item_stock_level") - (terminal_screen.checkout.Rows(i).Item("quantity") * terminal_screen.checkout.Rows(i).Item("measure"))

                    'Set to 0 if nowhere nearly 0
                    If ds.Tables("settings").Rows(0).Item("allow_negative_levels") = False Then
                        ' Example: level 1, quantity 3, measure 1 gives -2, which becomes 0 when
                        ' negative levels are not allowed.
                        If selected_stock(0).Item("item_stock_level") < 0 Then selected_stock(0).Item("item_stock_level") = 0
                    End If

                    'If opption to delete zero stock enabled and stock level zero, remove.
                    If Not IsNothing(terminal_screen.ExtendedConfig) Then
                        ' The DELETE_ZERO_STOCK flag is read only when both the extended
                        ' configuration and that node exist; its text must convert to Boolean.
                        If Not IsNothing(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("DELETE_ZERO_STOCK")) Then
                            If CType(terminal_screen.ExtendedConfig.SelectSingleNode("ExtendedConfig").Item("DELETE_ZERO_STOCK").InnerText, Boolean) = True Then
                                If selected_stock(0).Item("item_stock_level") = 0 Then
                                    selected_stock(0).Delete()
                                End If
                            End If
                        End If
                    End If
' A later checkout line for the same code deducts again from the same row, so repeated lines add
' up.
track_level_next:
                Next

                ' Records which codes this pass is about to write, so a conflict can later tell
                ' which of them the update had already saved.
                For Each stock_row As DataRow In ds.Tables("stock").Rows
                    If stock_row.RowState = DataRowState.Modified Then pending_codes.Add(stock_row.Item("item_id").ToString())
                    ' A deleted row's current values cannot be read, so its id comes from the
                    ' original version.
                    If stock_row.RowState = DataRowState.Deleted Then pending_codes.Add(stock_row.Item("item_id", DataRowVersion.Original).ToString())
                Next

                ' Only DBConcurrencyException is caught below; any other error from the update
                ' leaves the method.
                da_stock.Update(ds, "stock")

                Exit While

            Catch dbc_ex As DBConcurrencyException
                ' On a concurrency conflict the stock rows are refilled from the database. This
                ' discards the in-memory deductions, and the next pass reapplies the checkout
                ' lines whose items were not yet written to the fresh levels.
                For Each pending_code As String In pending_codes
                    ' A code whose row is no longer modified or deleted was written before the
                    ' conflict, so it is added to saved_codes and skipped on the next pass.
                    Dim still_pending As DataRow() = ds.Tables("stock").Select("item_id ='" & Replace(pending_code, "'", "''") & "'", "", DataViewRowState.ModifiedCurrent Or DataViewRowState.Deleted)
                    If still_pending.Length = 0 AndAlso Not saved_codes.Contains(pending_code) Then saved_codes.Add(pending_code)
                Next
                ' The refill rebuilds the adapter with the same query and codes, so the next
                ' pass's command builder works on freshly read levels.
                da_stock = New OleDb.OleDbDataAdapter(sql, con)
                For Each code As String In stock_codes
                    da_stock.SelectCommand.Parameters.AddWithValue("?", code)
                Next
                If ds.Tables.Contains("stock") Then ds.Tables("stock").Rows.Clear()
                da_stock.Fill(ds, "stock")
            End Try
            x = x + 1
        End While
        ' Logs the time spent loading and saving stock, then restarts the timer for the post-sync.
        terminal_screen.WriteSysLog("<PS> Local DB level update time: " + report_time())
        start_timing()
        If terminal_screen.web_sync_enable = True Then
            If terminal_screen.EEOnlineModule.LevelUpdateEnabled = True Then

                Me.lab_systems_status.Visible = True
                Me.lab_systems_status.BackColor = status_green
                Me.lab_systems_status.ForeColor = Color.Black

                Me.lab_systems_status.Text = "Connecting to web server(s). Please wait..." ' Update 4.5 - webserver alert
                Me.lab_systems_status.Width = 270

                Dim ids As String = ""

                For Each row As DataRow In terminal_screen.checkout.Rows
                    ids = ids & row.Item("code") & ","
                Next

                ids = ids.Trim(",")

                If terminal_screen.ds.Tables("settings").Rows(0).Item("terminal_mode") = 0 Or _
                terminal_screen.ds.Tables("settings").Rows(0).Item("terminal_mode") = 2 Then
                    While True
                        TransactionWorker.ReportProgress(0, "EEO_REPORT_RUNNING")
                        ' The post-sync sends the same code list as the pre-sync but targets
                        ' EE_MASTER.
                        If terminal_screen.EEOnlineModule.SyncLocal("EE_MASTER", ids) = False Then
                            If MsgBox(terminal_screen.EEOnlineModule.ErrorText & ControlChars.NewLine & ControlChars.NewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                TransactionWorker.ReportProgress(0, "EEO_REPORT_FAILED")
                                Exit While
                            End If
                        Else
                            TransactionWorker.ReportProgress(0, "EEO_LOCAL_REPORT_SYNC_TIME")
                            Exit While
                        End If
                    End While

                End If

                If terminal_screen.ds.Tables("settings").Rows(0).Item("terminal_mode") = 1 Then
                    While True
                        TransactionWorker.ReportProgress(0, "EEO_REPORT_RUNNING")
                        If Not terminal_screen.EEOnlineModule.SendNetSync("EE_MASTER|" + ids) Then
                            If MsgBox(terminal_screen.EEOnlineModule.ErrorText & ControlChars.NewLine & ControlChars.NewLine & "Do you wish to retry the connection?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                TransactionWorker.ReportProgress(0, "EEO_REPORT_FAILED")
                                Exit While
                            End If
                        Else
                            TransactionWorker.ReportProgress(0, "EEO_SERVER_REPORT_SYNC_TIME")
                            Exit While
                        End If
                    End While

                End If
                Me.lab_systems_status.Visible = False
                terminal_screen.WriteSysLog("<PS> EEO Post-sync time: " + report_time())
                start_timing()
            End If
        End If
        ' The reload runs after the local update and any post-sync, so terminal_screen's stock
        ' data matches the saved levels.
        terminal_screen.reload_stock_data()
        terminal_screen.WriteSysLog("<PS> Stock DB reload time: " + report_time())
        '20/06/10
        terminal_screen.ud_items = terminal_screen.ds.Tables("stock").Select("item_udkey <> '-1'", "item_ud_index ASC")
    End Sub

End Class
