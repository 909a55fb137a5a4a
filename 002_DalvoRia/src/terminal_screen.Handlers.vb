Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Partial Public Class terminal_screen
    Inherits System.Windows.Forms.Form

    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        'listview should not allow more than 2 lines to be selected - if it is the case then clear the selection
        If ListView1.SelectedItems.Count > 2 Then
            ' Once more than two rows are selected the whole selection is dropped and any open
            ' note editor is taken down. Because the box is removed here, the deselect branch
            ' below finds no box and leaves the row's line_note as it was.
            ListView1.SelectedItems.Clear()
            If ListView1.Controls.Contains(NotesBox) Then
                ListView1.Controls.Remove(NotesBox)
                ListView1.Controls.Remove(NotesBoxLabel)
            End If
        End If


        ' Two selected rows are kept only when they are next to each other or the second is
        ' neither a discount nor a note line. For example, rows 3 and 7 with row 7 tagged
        ' DISCOUNT_LINE are cleared.
        If ListView1.SelectedItems.Count = 2 Then
            'might have two lines selected but if they are not near each other then its a mistake
            If ListView1.SelectedItems.Item(0).Index <> ListView1.SelectedItems.Item(1).Index - 1 And (ListView1.SelectedItems.Item(1).Tag = "DISCOUNT_LINE" Or ListView1.SelectedItems.Item(1).Tag = "NOTE_LINE") Then
                ListView1.SelectedItems.Clear()
                If ListView1.Controls.Contains(NotesBox) Then
                    ListView1.Controls.Remove(NotesBox)
                    ListView1.Controls.Remove(NotesBoxLabel)
                End If
            End If
        End If

        'if there are 3 selected and first is product, second is discount and third is note then clear the selection
        If ListView1.SelectedItems.Count = 3 Then
            'two conditions are met that make this scenario valid then clear the selection
            'if first selected index +1 is not discount but instead (first selected index +2) is a discount
            'AND if second selected is discount and third selected is a note
            If ListView1.SelectedItems.Item(0).Index <> ListView1.SelectedItems.Item(1).Index - 1 And ListView1.SelectedItems.Item(0).Index = ListView1.SelectedItems.Item(2).Index - 2 And ListView1.SelectedItems.Item(1).Tag = "DISCOUNT_LINE" And ListView1.SelectedItems.Item(2).Tag = "NOTE_LINE" Then
                ' This clears a product, discount and note group whose discount is not directly
                ' below the first row but whose note sits exactly two rows below it.
                ListView1.SelectedItems.Clear()
                If ListView1.Controls.Contains(NotesBox) Then
                    ListView1.Controls.Remove(NotesBox)
                    ListView1.Controls.Remove(NotesBoxLabel)
                End If
            End If
        End If

        'if only 1 line was selected then highlight discount rows
        If ListView1.SelectedItems.Count > 0 Then
            ' A DIVIDER row can never be selected. Leaving here also skips the final focus move to
            ' txt_input.
            If ListView1.SelectedItems.Item(0).Tag = "DIVIDER" Then
                ListView1.SelectedItems.Clear()
                Exit Sub
            Else
                ' Clicking any one row of a product group grows the selection to the whole group:
                ' the product, its discount line and its note line. SelectedItems is ordered by
                ' index, so after each addition Item(0) is the topmost selected row.
                Select Case ListView1.SelectedItems.Item(0).Tag
                    Case Is = "DISCOUNT_LINE"
                        'select the above item
                        ListView1.SelectedIndices.Add(ListView1.SelectedItems.Item(0).Index - 1)
                        'select the below item if its not the last one
                        If ListView1.Items.Count - 1 > ListView1.SelectedItems.Item(0).Index + 1 Then
                            ' Item(0) is now the product row, so Index + 2 is the row under the
                            ' discount. With the product at 3 and the discount at 4, row 5 is
                            ' added only if it exists and is tagged NOTE_LINE.
                            If ListView1.Items.Item(ListView1.SelectedItems.Item(0).Index + 2).Tag = "NOTE_LINE" Then ListView1.SelectedIndices.Add(ListView1.SelectedItems.Item(0).Index + 2)
                        End If
                    Case Is = "NOTE_LINE"
                        'determine if actually it is part of discount
                        If ListView1.Items.Item(ListView1.SelectedItems.Item(0).Index - 1).Tag = "DISCOUNT_LINE" Then
                            'select the above item twice
                            ListView1.SelectedIndices.Add(ListView1.SelectedItems.Item(0).Index - 1)
                            ' The first addition makes the discount row Item(0), so the same
                            ' expression now reaches the product. With the note at 5, this adds
                            ' row 4 and then row 3.
                            ListView1.SelectedIndices.Add(ListView1.SelectedItems.Item(0).Index - 1)
                        Else
                            'select the above item
                            ListView1.SelectedIndices.Add(ListView1.SelectedItems.Item(0).Index - 1)
                        End If
                    Case Else
                        'if not last item then also grab the below one if discount
                        If ListView1.Items.Count - 1 > ListView1.SelectedItems.Item(0).Index Then
                            ' The row below a product joins the selection when it is a discount or
                            ' a note. The check before this makes sure that row exists.
                            If ListView1.Items.Item(ListView1.SelectedItems.Item(0).Index + 1).Tag = "DISCOUNT_LINE" Or ListView1.Items.Item(ListView1.SelectedItems.Item(0).Index + 1).Tag = "NOTE_LINE" Then
                                ListView1.SelectedIndices.Add(ListView1.SelectedItems.Item(0).Index + 1)
                                'select the note that goes with this one
                                If ListView1.Items.Count - 1 > ListView1.SelectedItems.Item(0).Index + 1 Then
                                    ' This catches a note that follows a discount. For example,
                                    ' product 3, discount 4 and note 5 are all selected.
                                    If ListView1.Items.Item(ListView1.SelectedItems.Item(0).Index + 2).Tag = "NOTE_LINE" Then ListView1.SelectedIndices.Add(ListView1.SelectedItems.Item(0).Index + 2)
                                End If
                            End If
                        End If
                End Select   'of multiple/single line select if
            End If   'of divider if

            ' Each row's Tag holds its checkout id. After the expansion above, Item(0) is the
            ' topmost row of the group, and the first matching checkout row becomes the working
            ' row for the amend, discount and note actions.
            SelectedCheckoutRow = checkout.Select("id = '" & ListView1.SelectedItems.Item(0).Tag & "'")(0)  'only process the first selected row

            ' Timer1 stays off while a line is selected and is turned back on when the selection
            ' is emptied.
            Timer1.Enabled = False
            btn_amend_quantity.Enabled = True
            btn_amend_price.Enabled = True

        
            'disable the idle screen back to sale function

            txt_code.Text = SelectedCheckoutRow.Item("code")
            txt_description.Text = SelectedCheckoutRow.Item("description")
            txt_quantity.Text = SelectedCheckoutRow.Item("quantity")
            'if uses retail then display it
            If SelectedCheckoutRow.Item("retail") >= 0 Then
                Dim temp As Single
                temp = SelectedCheckoutRow.Item("retail")
                ' A retail value of 0 or more is shown with two decimals, so 2.5 becomes "2.50". A
                ' negative retail leaves the price box empty.
                txt_price.Text = String.Format("{0:f}", temp)
            Else
                txt_price.Clear()
            End If

            ' The discount button acts on the line while a line is selected. Its text tells
            ' whether this row already has a line discount.
            If Not IsNothing(SelectedCheckoutRow) Then
                'if line discount is present then change the button text
                If SelectedCheckoutRow.Item("line_discount") > 0 Then
                    btn_discount.Text = "Cancel Line Discount"
                Else
                    btn_discount.Text = "Apply Line Discount"
                End If
            End If

            'if note can be entered for this line then do it
            If SelectedCheckoutRow.Item("note_enable") Then
                ' The note editor goes 10 pixels below the last row and is clamped to 30 pixels
                ' above the list's bottom edge. For example, 4 rows of height 20 give y = 110, and
                ' in a 120-pixel list that becomes 90.
                Dim next_row_y As Integer = ((ListView1.Items.Count + 1) * ListView1.SelectedItems.Item(0).Bounds.Height) + 10
                If next_row_y > ListView1.Height - 30 Then next_row_y = ListView1.Height - 30
                Dim label_point As New Point(5, next_row_y)
                Dim textbox_point As New Point(NotesBoxLabel.Width + 5, next_row_y)
                NotesBoxLabel.Location = label_point
                NotesBox.Location = textbox_point

                ' A DBNull note empties the box, so text from a previously selected line does not
                ' carry over.
                If Not IsDBNull(SelectedCheckoutRow.Item("line_note")) Then
                    NotesBox.Text = SelectedCheckoutRow.Item("line_note")
                Else
                    NotesBox.Clear()
                End If
                ' The label and box are added as child controls of the list, so they are drawn on
                ' top of the rows.
                ListView1.Controls.Add(NotesBoxLabel)
                ListView1.Controls.Add(NotesBox)
            Else
                ' Rows without note_enable get no editor, even if one was open for the previous
                ' line.
                ListView1.Controls.Remove(NotesBox)
                ListView1.Controls.Remove(NotesBoxLabel)
            End If

        Else  'after clicking we deselect everything
            Timer1.Enabled = True
            btn_amend_quantity.Enabled = False
            btn_amend_price.Enabled = False

            txt_code.Clear()
            txt_description.Clear()
            txt_quantity.Clear()
            txt_price.Clear()

            ' The mode label is restored from the mode button's text. Both return modes show as
            ' "Return".
            Select Case btn_sale_mode.Text
                Case Is = "Sale"
                    lab_mode.Text = "Sale"
                Case Is = "Single Return", "Multi Return"
                    lab_mode.Text = "Return"
                Case Is = "Acc Payment"
                    lab_mode.Text = "Acc Payment"
            End Select

            ' With no line selected, the discount button switches to acting on the whole sale.
            If global_discount > 0 Then
                btn_discount.Text = "Cancel Global Discount"
            Else
                btn_discount.Text = "Apply Global Discount"
            End If

            ' An open editor at deselect means a note was being edited for the row still held in
            ' SelectedCheckoutRow. Its text is written back with commas turned into dots, and
            ' empty text becomes DBNull.
            If ListView1.Controls.Contains(NotesBox) Then
                If Not String.IsNullOrEmpty(NotesBox.Text) Then
                    SelectedCheckoutRow.Item("line_note") = NotesBox.Text.Replace(",", ".")
                Else
                    SelectedCheckoutRow.Item("line_note") = Convert.DBNull
                End If
                ListView1.Controls.Remove(NotesBox)
                ListView1.Controls.Remove(NotesBoxLabel)
                ' The list is rebuilt so the stored note appears as its own row.
                populate_list()
            End If

            ' The working row is dropped only after the note has been saved into it.
            SelectedCheckoutRow = Nothing
        End If

        txt_input.Focus()

    End Sub

    Private Sub btn_return_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_sale_mode.Click
        'this button is used for switching from sale and single return and multi return in a circle
        IsAccountPayment = False
        ' Each click moves one step along Sale → Single Return → Multi Return → Acc Payment →
        ' Sale. Acc Payment is reached only when the checkout is empty; otherwise Multi Return
        ' goes straight back to Sale. IsAccountPayment is true only in Acc Payment.
        Select Case btn_sale_mode.Text
            Case Is = "Sale"
                btn_sale_mode.Text = "Single Return"
                btn_sale_mode.BackColor = Color.Red
                lab_mode.Text = "Return"
            Case Is = "Single Return"
                btn_sale_mode.Text = "Multi Return"
                btn_sale_mode.BackColor = Color.Red
                lab_mode.Text = "Return"
            Case Is = "Multi Return"
                If checkout.Rows.Count = 0 Then
                    btn_sale_mode.Text = "Acc Payment"
                    btn_sale_mode.BackColor = Color.ForestGreen
                    lab_mode.Text = "Acc Payment"
                    IsAccountPayment = True
                Else
                    btn_sale_mode.Text = "Sale"
                    btn_sale_mode.BackColor = Color.DarkBlue
                    lab_mode.Text = "Sale"
                End If
            Case Is = "Acc Payment"
                btn_sale_mode.Text = "Sale"
                btn_sale_mode.BackColor = Color.DarkBlue
                lab_mode.Text = "Sale"
        End Select
        txt_input.Focus()
    End Sub

    Public Sub WriteNoSale()
        ' One existing row is fetched so that the dataset table and adapter get the transactions
        ' schema. The command builder then uses the same select to build the insert.
        sql = "SELECT TOP 1 * FROM transactions"
        da_transactions = New OleDb.OleDbDataAdapter(sql, con)
        ' Fill appends to an existing table, so old rows are cleared first. This leaves only the
        ' fetched row and the new one for Update to look at.
        If ds.Tables.Contains("transactions") Then ds.Tables.Item("transactions").Rows.Clear()
        da_transactions.Fill(ds, "transactions")
        Dim temp_row As DataRow
        temp_row = ds.Tables.Item("transactions").NewRow
        temp_row.Item("transaction_cost") = 0
        temp_row.Item("transaction_profit") = 0
        temp_row.Item("transaction_time") = Now
        temp_row.Item("transaction_vat") = 0
        temp_row.Item("transaction_nonvat") = 0
        ' The station number comes from the first row of the settings table.
        temp_row.Item("transaction_station") = ds.Tables.Item("settings").Rows(0)("station_number")
        temp_row.Item("transaction_discount") = 0
        temp_row.Item("transaction_charge") = 0

        temp_row.Item("transaction_payment_type") = "NO SALE"
        temp_row.Item("transaction_discount_value") = 0
        temp_row.Item("transaction_charge_value") = 0

        temp_row.Item("transaction_vat_value") = 0
        ' The item list is one pipe-separated record that describes a manual cash drawer opening,
        ' with no stock item involved.
        temp_row.Item("transaction_items") = "NO_SALE|NO SALE - Manual cash drawer operation||1|0|0|0|1|0"
        temp_row.Item("transaction_customer") = -1
        temp_row.Item("transaction_custom_1") = ""
        temp_row.Item("transaction_custom_2") = ""
        temp_row.Item("transaction_custom_3") = ""

        ' When a user is logged in, their display name is recorded. Otherwise "-1" is written.
        If logged_in > -1 Then
            temp_row.Item("transaction_user") = selected_user(0).Item("user_display_name")
        Else
            temp_row.Item("transaction_user") = "-1"
        End If

        ' The builder has to exist before Update so that the adapter has the insert command it
        ' generates from the select.
        Dim builder As New OleDbCommandBuilder(da_transactions)
        ds.Tables.Item("transactions").Rows.Add(temp_row)
        'if training_mode then don't update the db
        If Not training_mode Then
            Try
                da_transactions.Update(ds, "transactions")
            Catch err As Exception
                MsgBox("NO SALE transaction write failed with the following error!" & vbCrLf & vbCrLf & err.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try
        End If

    End Sub
    Private Sub EEOnlineWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles EEOnlineWorker.DoWork

        ' The listener accepts connections on port 7878 on every local address and serves one
        ' client at a time on this background thread.
        Dim serverSocket As New TcpListener(IPAddress.Any, 7878)
        Dim clientSocket As TcpClient
        Dim bytesFrom() As Byte
        Dim dataFromClient As String

        Try
        serverSocket.Start()

        While (True)
            clientSocket = serverSocket.AcceptTcpClient()

            ReDim bytesFrom(1024)

            ' WORKING turns the status panel green on the UI thread through ProgressChanged.
            EEOnlineWorker.ReportProgress(0, "WORKING")

            Dim networkStream As NetworkStream = clientSocket.GetStream()
            ' The client shuts down its sending side after the request, so the whole request is
            ' read, however long it is and in however many segments it comes.
            Dim request As New MemoryStream
            networkStream.CopyTo(request)
            bytesFrom = request.ToArray()

            dataFromClient = Nothing
            For Each i As Byte In bytesFrom
                ' For a Byte, Nothing is 0, so zero bytes are skipped and every other byte becomes
                ' one character.
                If Not i = Nothing Then
                    dataFromClient &= Convert.ToChar(i)
                End If
            Next
            ' A request must contain exactly one "|": "cmd|data". For example, "A|b" is handled,
            ' while "A|b|c" splits into 3 parts and gets the format error.
            If Split(dataFromClient, "|").Length = 2 Then
                Dim response As String = ""
                Dim cmd As String = Split(dataFromClient, "|")(0)
                Dim data As String = Split(dataFromClient, "|")(1)
                ' EE_CUSTOM_QUERY passes the data to RunCustomQuery; any other command name goes
                ' to SyncLocal with its data. On success the reply is "SYNC_OK|" plus the current
                ' time, and on failure it is EEOnlineModule.ErrorText.
                If cmd = "EE_CUSTOM_QUERY" Then

                    If Not EEOnlineModule.RunCustomQuery(data) Then
                        response = EEOnlineModule.ErrorText
                    Else
                        response = "SYNC_OK|" & Format(Now, "HH:mm:ss")
                    End If

                Else
                    If EEOnlineModule.SyncLocal(cmd, data) = False Then
                        response = EEOnlineModule.ErrorText
                    Else
                        response = "SYNC_OK|" & Format(Now, "HH:mm:ss")
                    End If
                End If

                ' ASCII encoding gives one byte per character, so the string length equals the
                ' byte count.
                networkStream.Write(System.Text.Encoding.ASCII.GetBytes(response), 0, response.Length)

            Else
                Dim error_msg As String = "Sync request string is not in correct format!"
                networkStream.Write(System.Text.Encoding.ASCII.GetBytes(error_msg), 0, error_msg.Length)
            End If


            ' If unread bytes are still waiting after the reply, the run is shown as failed
            ' instead of finished.
            If networkStream.DataAvailable Then
                EEOnlineWorker.ReportProgress(0, "TIMEOUT")
            Else
                EEOnlineWorker.ReportProgress(0, "FINISHED")
            End If

            ' There is a half-second pause between sending the reply and closing the socket.
            Thread.Sleep(500)

            clientSocket.Close()

        End While
        Finally
            ' The Finally block runs if anything in the loop throws. It closes the current client
            ' and stops the listener, which ends the worker.
            If clientSocket IsNot Nothing Then clientSocket.Close()
            serverSocket.Stop()
        End Try

    End Sub

    ''' <summary>
    ''' BackgroundWorker raises ProgressChanged on the thread that owns the form, so the labels and
    ''' panel can be set here directly.
    ''' </summary>
    Private Sub EEOnlineWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles EEOnlineWorker.ProgressChanged

        If e.UserState = "WORKING" Then
            lab_eeonline_status.Text = "Client connected. Running..."
            panel_eeo.BackColor = Color.Green
        End If

        If e.UserState = "FINISHED" Then
            lab_eeonline_status.Text = "Ready..."
            lab_last_sync.Text = Format(Now, "HH:mm:ss")
            panel_eeo.BackColor = Color.RoyalBlue
        End If

        If e.UserState = "TIMEOUT" Then
            lab_eeonline_status.Text = "Last run failed!"
            panel_eeo.BackColor = Color.DarkRed
        End If

    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles test_timer.Tick
        ' Each test cycle enters code 101 as a scanned barcode, waits two seconds and presses
        ' complete. The DoEvents calls let the form process the UI work in between.
        If TestModeCycleCount > 0 Then
            txt_input.Text = 101
            Application.DoEvents()
            scanned("barcode")
            Application.DoEvents()
            Thread.Sleep(2000)
            btn_complete.PerformClick()
            Application.DoEvents()

            TestModeCycleCount -= 1
            Me.Text = "Test Cycle Counter = " & TestModeCycleCount

            'enabling a random timer which will trigger a transaction.
            Dim rnd As New Random()
            ' Random.Next excludes its upper bound, so the next tick comes after 1 to 4 seconds.
            Dim RandomInterval As Integer = rnd.Next(1, 5)  'around 2-3 secs avg (1-5/2)
            test_timer.Interval = (RandomInterval * 1000)
            Me.Text = Me.Text & " (Interval: " & RandomInterval & " seconds)"
        End If
    End Sub

    Private Sub btn_custom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_custom.Click
        Dim cust As New custom
        cust.SavedTransactionMode = False
        cust.ShowDialog()
    End Sub

    Private Sub txt_description_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txt_description.MouseDoubleClick
        ' Double-clicking the description box starts or stops the test cycles, but only when
        ' TestModeEnable is set.
        If TestModeEnable Then
            If test_timer.Enabled Then
                test_timer.Enabled = False
            ElseIf Not test_timer.Enabled Then
                test_timer.Enabled = True
            End If
        End If
    End Sub

    Public Sub WriteSysLog(ByVal InputText As String)

        If LoggingEnable Then
            ' Each entry starts on a new line with the time and milliseconds padded to three
            ' digits; 7 ms is written as "007".
            Dim log_entry As String = vbCrLf & Now & ":" & Now.Millisecond.ToString.PadLeft(3, "0") & " " & InputText

            ' The append is tried up to ten times, 100 ms apart. If all ten attempts fail, the
            ' entry is dropped without notice.
            For Count As Integer = 0 To 9
                Try
                    File.AppendAllText(path & "\Logs\syslog.txt", log_entry)
                Catch ex As Exception
                    Thread.Sleep(100)
                    Continue For
                End Try
                Exit For
            Next
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' The full exception text, including its type and stack, is logged before the message is shown
    ''' in exception_dialog.
    ''' </summary>
    Private Sub ExHandler(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As Exception = DirectCast(e.ExceptionObject, Exception)
        WriteSysLog("UNHANDLED EXCEPTION REPORT" & vbCrLf & vbCrLf & ex.ToString & vbCrLf)

        Dim report_error As New exception_dialog
        report_error.ErrorText = ex.Message
        report_error.ShowDialog()

    End Sub

    Private Sub ThreadHandler(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)

        ' Only the stack trace is logged here; the message appears only in the dialog.
        WriteSysLog("UNHANDLED EXCEPTION REPORT" & vbCrLf & vbCrLf & e.Exception.StackTrace & vbCrLf)

        Dim report_error As New exception_dialog
        report_error.ErrorText = e.Exception.Message
        report_error.ShowDialog()

    End Sub

    Private Sub cb_ud_set_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_ud_set.SelectedIndexChanged
        build_display()
    End Sub

    Private Sub cb_ud_set_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_ud_set.DropDown
        ' While the set list is open, Timer1 is paused in the same way as while a line is
        ' selected.
        Timer1.Enabled = False
    End Sub

    Private Sub cb_ud_set_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_ud_set.DropDownClosed
        Timer1.Enabled = True
    End Sub

    Private Sub NotesBoxEnterHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' Timer1 is paused while the note box has focus and resumes when focus leaves it.
        Timer1.Enabled = False
    End Sub

    Private Sub NotesBoxLeaveHandler(ByVal sender As Object, ByVal e As EventArgs)
        Timer1.Enabled = True
    End Sub

    Private Sub NotesBoxKeyPressHandler(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Return saves the note without deselecting the line. Marking it handled keeps the key
        ' from reaching the text box. Commas become dots and empty text becomes DBNull, as on
        ' deselect.
        If e.KeyChar = Chr(Keys.Return) Then
            e.Handled = True
            If Not String.IsNullOrEmpty(NotesBox.Text) Then
                SelectedCheckoutRow.Item("line_note") = NotesBox.Text.Replace(",", ".")
            Else
                SelectedCheckoutRow.Item("line_note") = Convert.DBNull
            End If
            populate_list()
        End If
    End Sub

    Private Sub btn_z_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_z.Click

        ' A Z report is refused while any line is still in the checkout.
        If checkout.Rows.Count > 0 Then
            MsgBox("Please clear the checkout before running a Z report!", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim cashup As New CashUp
        cashup.ShowDialog()

    End Sub

    Private Sub HQSyncTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HQSyncTimer.Tick
        ' The timer is stopped before the worker starts, so a later tick cannot call
        ' RunWorkerAsync while the worker is still busy, which would throw.
        HQSyncTimer.Enabled = False
        HQWorker.RunWorkerAsync()
    End Sub


End Class
