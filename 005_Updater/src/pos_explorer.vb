' Lets the user see the OPOS devices found by the POS for .NET explorer, choose which printer,
' cash drawer and line display to use, test one, and save the choice to the settings database. On
' load the settings table is checked and, if needed, extended with three device ID columns, and
' then one list per device type is filled. A row's first three cells joined together form the
' device ID. That ID is compared with the stored settings, saved by the use button and matched
' again by the background test. The three Used fields hold the current choices in memory and are
' written back only when the exit button is clicked.
Imports Microsoft.PointOfService
Imports System.Data.OleDb
Public Class pos_explorer

    Dim DeviceExplorer As New PosExplorer
    ''' <summary>
    ''' The device list is read once, when the form is created, so devices attached later do not
    ''' appear. Both populate_list and the test worker walk this same collection.
    ''' </summary>
    Dim OPOSDevices As DeviceCollection = DeviceExplorer.GetDevices()

    ''' <summary>
    ''' Current choice per device type, held as a joined device ID. Set from settings on load,
    ''' replaced by the use and deselect buttons, and saved on exit. A choice never set stays
    ''' Nothing.
    ''' </summary>
    Dim UsedPrinter As String
    Dim UsedDrawer As String
    Dim UsedDisplay As String

    Dim con As New OleDbConnection
    Dim cmd As OleDbCommand
    Dim da_settings As OleDbDataAdapter
    ''' <summary>
    ''' Holds the settings rows. The code reads only the first row and treats it as the row that the
    ''' updates target with settings_id = 1.
    ''' </summary>
    Dim SettingsTable As New DataTable

    Private Sub pos_explorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Lets the background test worker read the list views' selections from its own thread
        ' without the cross-thread check raising an exception.
        CheckForIllegalCrossThreadCalls = False

        con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & start_form.db_path & "\Database\settings.mdb"
        da_settings = New OleDbDataAdapter("SELECT * FROM settings", con)
        ' This first fill only shows which columns exist. Fill opens and closes the connection by
        ' itself.
        da_settings.Fill(SettingsTable)

        Dim UpdatedSettings As Boolean = False

        ' Each missing ID column is added and seeded with '-1', the "no manual choice" value, on
        ' the row with settings_id 1. The flag records that the schema changed.
        If Not SettingsTable.Columns.Contains("opos_printer_id") Then

            UpdatedSettings = True
            ' ALTER and UPDATE need the connection opened explicitly, unlike Fill.
            con.Open()
            cmd = New OleDbCommand("ALTER TABLE settings ADD COLUMN opos_printer_id TEXT(150)", con)
            cmd.ExecuteNonQuery()
            cmd = New OleDbCommand("UPDATE settings SET opos_printer_id = '-1' WHERE settings_id = 1", con)
            cmd.ExecuteNonQuery()
            con.Close()

        End If

        If Not SettingsTable.Columns.Contains("opos_drawer_id") Then

            UpdatedSettings = True
            con.Open()
            cmd = New OleDbCommand("ALTER TABLE settings ADD COLUMN opos_drawer_id TEXT(150)", con)
            cmd.ExecuteNonQuery()
            cmd = New OleDbCommand("UPDATE settings SET opos_drawer_id = '-1' WHERE settings_id = 1", con)
            cmd.ExecuteNonQuery()
            con.Close()

        End If

        If Not SettingsTable.Columns.Contains("opos_display_id") Then

            UpdatedSettings = True
            con.Open()
            cmd = New OleDbCommand("ALTER TABLE settings ADD COLUMN opos_display_id TEXT(150)", con)
            cmd.ExecuteNonQuery()
            cmd = New OleDbCommand("UPDATE settings SET opos_display_id = '-1' WHERE settings_id = 1", con)
            cmd.ExecuteNonQuery()
            con.Close()

        End If

        ' A refill is needed because the first fill ran before the new columns existed. Without it
        ' the table lacks them and the Item lookups below would fail.
        If UpdatedSettings = True Then
            con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & start_form.db_path & "\Database\settings.mdb"
            da_settings = New OleDbDataAdapter("SELECT * FROM settings", con)
            SettingsTable.Clear()
            da_settings.Fill(SettingsTable)
        End If

        ' Assumes the table has at least one row; an empty settings table throws here.
        UsedPrinter = SettingsTable.Rows(0).Item("opos_printer_id")
        UsedDrawer = SettingsTable.Rows(0).Item("opos_drawer_id")
        UsedDisplay = SettingsTable.Rows(0).Item("opos_display_id")

        populate_list()

    End Sub

    ''' <summary>
    ''' Rebuilds the three lists from the cached device collection. Each row holds manufacturer,
    ''' description, hardware path, and a status cell at sub-item 3 that the button and selection
    ''' handlers read. Devices of any other type are skipped.
    ''' </summary>
    Private Sub populate_list()

        lv_printers.Items.Clear()
        lv_drawers.Items.Clear()
        lv_displays.Items.Clear()

        For Each Device As DeviceInfo In OPOSDevices

            Dim NewItem As New ListViewItem
            NewItem.Text = Device.ManufacturerName
            NewItem.SubItems.Add(Device.Description)
            NewItem.SubItems.Add(Device.HardwarePath)

            ' The fields are joined with no separator. Manufacturer "M1", description "Receipt"
            ' and path "COM3" give "M1ReceiptCOM3", the same string the other handlers build from
            ' row cells 0, 1 and 2.
            Dim DeviceID As String = Device.ManufacturerName & Device.Description & Device.HardwarePath

            Select Case Device.Type

                Case "PosPrinter"

                    ' Status precedence: a stored manual ID match wins. Otherwise a device with
                    ' exactly one logical name equal to its type name is marked as used by that
                    ' name. Anything else, including several logical names, is "No". The
                    ' comparison uses the stored value read at load, not UsedPrinter.
                    If SettingsTable.Rows(0).Item("opos_printer_id") = DeviceID Then
                        NewItem.SubItems.Add("Yes (Manual)")
                    Else
                        If Device.LogicalNames.Length = 1 Then
                            If Device.LogicalNames(0).ToString = "PosPrinter" Then
                                NewItem.SubItems.Add("Yes (PosPrinter LDN)")
                            Else
                                NewItem.SubItems.Add("No")
                            End If
                        Else
                            NewItem.SubItems.Add("No")
                        End If
                    End If

                    lv_printers.Items.Add(NewItem)

                Case "CashDrawer"

                    ' Same precedence as the printer case, checked against the stored drawer ID
                    ' and the CashDrawer logical name.
                    If SettingsTable.Rows(0).Item("opos_drawer_id") = DeviceID Then
                        NewItem.SubItems.Add("Yes (Manual)")
                    Else
                        If Device.LogicalNames.Length = 1 Then
                            If Device.LogicalNames(0).ToString = "CashDrawer" Then
                                NewItem.SubItems.Add("Yes (CashDrawer LDN)")
                            Else
                                NewItem.SubItems.Add("No")
                            End If
                        Else
                            NewItem.SubItems.Add("No")
                        End If
                    End If

                    lv_drawers.Items.Add(NewItem)

                Case "LineDisplay"

                    ' Same precedence again, checked against the stored display ID and the
                    ' LineDisplay logical name.
                    If SettingsTable.Rows(0).Item("opos_display_id") = DeviceID Then
                        NewItem.SubItems.Add("Yes (Manual)")
                    Else
                        If Device.LogicalNames.Length = 1 Then
                            If Device.LogicalNames(0).ToString = "LineDisplay" Then
                                NewItem.SubItems.Add("Yes (LineDisplay LDN)")
                            Else
                                NewItem.SubItems.Add("No")
                            End If
                        Else
                            NewItem.SubItems.Add("No")
                        End If
                    End If

                    lv_displays.Items.Add(NewItem)

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Marks the selected row of whichever list has a selection as the manual choice, checking
    ''' printers, then drawers, then displays. Only one row per list may say Yes, so a second choice
    ''' is refused until the current one is deselected.
    ''' </summary>
    Private Sub btn_use_selected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_use_selected.Click

        If lv_printers.SelectedItems.Count > 0 Then

            For Each li As ListViewItem In lv_printers.Items
                ' Any "Yes" status, manual or by logical name, blocks the change and names the
                ' enabled device by its description.
                If li.SubItems(3).Text.Contains("Yes") Then
                    MsgBox("The following OPOS printer is already enabled for use!" & vbNewLine & vbNewLine & li.SubItems(1).Text, MsgBoxStyle.Information)
                    Exit Sub
                End If
            Next

            ' Every row is reset before the selected one is marked, which keeps a single Yes per
            ' list.
            For Each li As ListViewItem In lv_printers.Items
                li.SubItems(3).Text = "No"
            Next

            lv_printers.SelectedItems(0).SubItems(3).Text = "Yes (Manual)"

            ' The device ID is rebuilt from the row cells so it matches what populate_list
            ' compares on the next load. Only the in-memory field changes until exit.
            UsedPrinter = lv_printers.SelectedItems(0).Text & lv_printers.SelectedItems(0).SubItems(1).Text & lv_printers.SelectedItems(0).SubItems(2).Text

        ElseIf lv_drawers.SelectedItems.Count > 0 Then

            For Each li As ListViewItem In lv_drawers.Items
                If li.SubItems(3).Text.Contains("Yes") Then
                    MsgBox("The following OPOS cash drawer is already enabled for use!" & vbNewLine & vbNewLine & li.SubItems(1).Text, MsgBoxStyle.Information)
                    Exit Sub
                End If
            Next

            For Each li As ListViewItem In lv_drawers.Items
                li.SubItems(3).Text = "No"
            Next

            lv_drawers.SelectedItems(0).SubItems(3).Text = "Yes (Manual)"

            UsedDrawer = lv_drawers.SelectedItems(0).Text & lv_drawers.SelectedItems(0).SubItems(1).Text & lv_drawers.SelectedItems(0).SubItems(2).Text

        ElseIf lv_displays.SelectedItems.Count > 0 Then

            For Each li As ListViewItem In lv_displays.Items
                If li.SubItems(3).Text.Contains("Yes") Then
                    MsgBox("The following OPOS display is already enabled for use!" & vbNewLine & vbNewLine & li.SubItems(1).Text, MsgBoxStyle.Information)
                    Exit Sub
                End If
            Next

            For Each li As ListViewItem In lv_displays.Items
                li.SubItems(3).Text = "No"
            Next

            lv_displays.SelectedItems(0).SubItems(3).Text = "Yes (manual)"

            UsedDisplay = lv_displays.SelectedItems(0).Text & lv_displays.SelectedItems(0).SubItems(1).Text & lv_displays.SelectedItems(0).SubItems(2).Text

        End If
    End Sub

    Private Sub btn_test_selected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_test_selected.Click
        ' A click while a test is still running is ignored.
        If TestWorker.IsBusy Then Exit Sub
        ' The worker reads the current list selection itself, so no argument is passed.
        TestWorker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Writes all three choices in one statement and then closes the form. Closing the form any
    ''' other way skips this save.
    ''' </summary>
    Private Sub btn_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exit.Click

        cmd = New OleDbCommand("UPDATE settings SET opos_printer_id = ?, opos_drawer_id = ?, opos_display_id = ? WHERE settings_id = 1", con)
        ' OleDb binds "?" placeholders by position, so these three adds must stay in the
        ' statement's column order. A choice that is still Nothing is stored as an empty string.
        cmd.Parameters.AddWithValue("?", If(UsedPrinter, ""))
        cmd.Parameters.AddWithValue("?", If(UsedDrawer, ""))
        cmd.Parameters.AddWithValue("?", If(UsedDisplay, ""))
        con.Open()
        cmd.ExecuteNonQuery()
        con.Close()

        Me.Close()


    End Sub

    ''' <summary>
    ''' Enables buttons only for a single selection; with none or several selected, all three are
    ''' disabled. A row already marked Yes can be deselected but not chosen again, and a row marked
    ''' No only the reverse.
    ''' </summary>
    Private Sub lv_printers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_printers.SelectedIndexChanged

        If lv_printers.SelectedItems.Count = 1 Then

            ' Clearing the other two lists keeps a selection in one list only, which the button
            ' handlers rely on when they check the lists in order. The button states are set after
            ' the clears, so they reflect this list.
            lv_drawers.SelectedItems.Clear()
            lv_displays.SelectedItems.Clear()

            btn_test_selected.Enabled = True

            If lv_printers.SelectedItems(0).SubItems(3).Text.Contains("Yes") Then

                btn_deselect.Enabled = True
                btn_use_selected.Enabled = False

            Else

                btn_deselect.Enabled = False
                btn_use_selected.Enabled = True

            End If

        Else

            btn_test_selected.Enabled = False
            btn_use_selected.Enabled = False
            btn_deselect.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Same logic as the printer handler, applied to the drawer list.
    ''' </summary>
    Private Sub lv_drawers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_drawers.SelectedIndexChanged

        If lv_drawers.SelectedItems.Count = 1 Then

            lv_printers.SelectedItems.Clear()
            lv_displays.SelectedItems.Clear()

            btn_test_selected.Enabled = True

            If lv_drawers.SelectedItems(0).SubItems(3).Text.Contains("Yes") Then

                btn_deselect.Enabled = True
                btn_use_selected.Enabled = False

            Else

                btn_deselect.Enabled = False
                btn_use_selected.Enabled = True

            End If

        Else

            btn_test_selected.Enabled = False
            btn_use_selected.Enabled = False
            btn_deselect.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Same logic as the printer handler, applied to the display list.
    ''' </summary>
    Private Sub lv_displays_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_displays.SelectedIndexChanged

        If lv_displays.SelectedItems.Count = 1 Then

            lv_printers.SelectedItems.Clear()
            lv_drawers.SelectedItems.Clear()

            btn_test_selected.Enabled = True

            If lv_displays.SelectedItems(0).SubItems(3).Text.Contains("Yes") Then

                btn_deselect.Enabled = True
                btn_use_selected.Enabled = False

            Else

                btn_deselect.Enabled = False
                btn_use_selected.Enabled = True

            End If

        Else

            btn_test_selected.Enabled = False
            btn_use_selected.Enabled = False
            btn_deselect.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Removes a manual choice from the list that has a selection. Rows marked by logical name are
    ''' refused, because that status comes from the device's own logical names and not from the
    ''' stored ID.
    ''' </summary>
    Private Sub btn_deselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_deselect.Click

        If lv_printers.SelectedItems.Count > 0 Then

            If lv_printers.SelectedItems(0).SubItems(3).Text.Contains("LDN") Then
                MsgBox("The selected OPOS device has a valid logical device name set (LDN) of either PosPrinter, CashDrawer or LineDisplay. DalvoRia will attempt to use these devices by default." & vbNewLine & vbNewLine & "The DalvoRia OPOS Device Explorer cannot change these logical names and therefore, to disable these devices, you will need to use the hardware vendor's OPOS setup utility.", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' All rows go to "No", not only the selected one, since a list holds at most one Yes.
            For Each li As ListViewItem In lv_printers.Items
                li.SubItems(3).Text = "No"
            Next

            ' The integer is converted to the string "-1", the same "no manual choice" value
            ' seeded on load.
            UsedPrinter = -1

        ElseIf lv_drawers.SelectedItems.Count > 0 Then

            If lv_drawers.SelectedItems(0).SubItems(3).Text.Contains("LDN") Then
                MsgBox("The selected OPOS device has a valid logical device name set (LDN) of either PosPrinter, CashDrawer or LineDisplay. DalvoRia will attempt to use these devices by default." & vbNewLine & vbNewLine & "The DalvoRia OPOS Device Explorer cannot change these logical names and therefore, to disable these devices, you will need to use the hardware vendor's OPOS setup utility.", MsgBoxStyle.Information)
                Exit Sub
            End If

            For Each li As ListViewItem In lv_drawers.Items
                li.SubItems(3).Text = "No"
            Next

            ' Stored as "-1", as for the printer.
            UsedDrawer = -1

        ElseIf lv_displays.SelectedItems.Count > 0 Then

            If lv_displays.SelectedItems(0).SubItems(3).Text.Contains("LDN") Then
                MsgBox("The selected OPOS device has a valid logical device name set (LDN) of either PosPrinter, CashDrawer or LineDisplay. DalvoRia will attempt to use these devices by default." & vbNewLine & vbNewLine & "The DalvoRia OPOS Device Explorer cannot change these logical names and therefore, to disable these devices, you will need to use the hardware vendor's OPOS setup utility.", MsgBoxStyle.Information)
                Exit Sub
            End If

            For Each li As ListViewItem In lv_displays.Items
                li.SubItems(3).Text = "No"
            Next

            ' Stored as "-1", as for the printer.
            UsedDisplay = -1


        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It finds the cached device whose ID matches the selected row,
    ''' then opens, claims, enables, exercises and closes it, reporting each step. A failure shows a
    ''' message, closes the device if it was opened, and ends the work. Success ends the work after
    ''' the first match. If no device matches, the loop ends with no message.
    ''' </summary>
    Private Sub TestWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles TestWorker.DoWork

        For Each Device As DeviceInfo In OPOSDevices

            ' The selection is read again for every device; the branch order matches the button
            ' handlers.
            If lv_printers.SelectedItems.Count > 0 Then

                Dim SelectedID As String = lv_printers.SelectedItems(0).Text & lv_printers.SelectedItems(0).SubItems(1).Text & lv_printers.SelectedItems(0).SubItems(2).Text
                Dim DeviceID As String = Device.ManufacturerName & Device.Description & Device.HardwarePath

                If DeviceID = SelectedID Then

                    ' CreateInstance returns a general device object, which is converted to the
                    ' printer type here. The drawer and display branches use the same pattern.
                    Dim Printer As PosPrinter = DeviceExplorer.CreateInstance(Device)

                    Try

                        TestWorker.ReportProgress(0, "Opening device...")
                        Printer.Open()

                    Catch ex As Exception

                        MsgBox("Failed to open connection to POS printer!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
                        Exit Sub

                    End Try

                    Try

                        TestWorker.ReportProgress(0, "Claiming device...")
                        ' Claim waits up to 1000 milliseconds for exclusive access before it
                        ' fails.
                        Printer.Claim(1000)

                    Catch ex As Exception

                        MsgBox("Failed to claim POS printer!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
                        ' Closing here releases the opened device so a later test can open it
                        ' again.
                        Printer.Close()
                        Exit Sub

                    End Try

                    Try

                        TestWorker.ReportProgress(0, "Peforming test print...")
                        ' The device must be enabled after the claim before it accepts output.
                        Printer.DeviceEnabled = True
                        ' The trailing blank lines feed the printed text past the cutter before
                        ' the cut.
                        Printer.PrintNormal(PrinterStation.Receipt, "DalvoRia OPOS Test Print - OK" & vbNewLine & "Device Desc: " & Printer.DeviceDescription & vbNewLine & "SO Version: " & Printer.ServiceObjectVersion.ToString & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine)
                        Try
                            ' A failed cut, such as on a printer without a cutter, does not fail
                            ' the test.
                            Printer.CutPaper(100)
                        Catch ex As Exception
                            ' ignore
                        End Try

                    Catch ex As Exception

                        MsgBox("Failed to print to POS printer!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
                        Printer.Close()
                        Exit Sub

                    End Try

                    Try

                        Printer.Close()

                    Catch ex As Exception

                        MsgBox("Failed to close connection to POS printer!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
                        Exit Sub

                    End Try

                    TestWorker.ReportProgress(0, "Test successful!")
                    MsgBox("The selected POS printer tested successfully!", MsgBoxStyle.Information)

                    Exit Sub

                End If

            ElseIf lv_drawers.SelectedItems.Count > 0 Then

                Dim SelectedID As String = lv_drawers.SelectedItems(0).Text & lv_drawers.SelectedItems(0).SubItems(1).Text & lv_drawers.SelectedItems(0).SubItems(2).Text
                Dim DeviceID As String = Device.ManufacturerName & Device.Description & Device.HardwarePath

                If DeviceID = SelectedID Then

                    ' Converted to the cash drawer type, as in the printer branch.
                    Dim Drawer As CashDrawer = DeviceExplorer.CreateInstance(Device)

                    Try

                        TestWorker.ReportProgress(0, "Opening device...")
                        Drawer.Open()

                    Catch ex As Exception

                        MsgBox("Failed to open connection to POS cash drawer!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
                        Exit Sub

                    End Try

                    Try

                        TestWorker.ReportProgress(0, "Claiming device...")
                        ' Same 1000 millisecond claim timeout as the printer.
                        Drawer.Claim(1000)

                    Catch ex As Exception

                        MsgBox("Failed to claim POS cash drawer!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
                        Drawer.Close()
                        Exit Sub

                    End Try

                    Try

                        TestWorker.ReportProgress(0, "Kicking Drawer...")
                        Drawer.DeviceEnabled = True
                        ' Sends the open pulse to the drawer after enabling it.
                        Drawer.OpenDrawer()

                    Catch ex As Exception

                        MsgBox("Failed to open POS cash drawer!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
                        Drawer.Close()
                        Exit Sub

                    End Try

                    Try

                        Drawer.Close()

                    Catch ex As Exception

                        MsgBox("Failed to close connection to POS cash drawer!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
                        Exit Sub

                    End Try

                    TestWorker.ReportProgress(0, "Test Successful!")
                    MsgBox("The selected POS cash drawer tested successfully!", MsgBoxStyle.Information)

                    Exit Sub

                End If

            ElseIf lv_displays.SelectedItems.Count > 0 Then

                Dim SelectedID As String = lv_displays.SelectedItems(0).Text & lv_displays.SelectedItems(0).SubItems(1).Text & lv_displays.SelectedItems(0).SubItems(2).Text
                Dim DeviceID As String = Device.ManufacturerName & Device.Description & Device.HardwarePath

                If DeviceID = SelectedID Then

                    ' Converted to the line display type, as in the printer branch.
                    Dim Display As LineDisplay = DeviceExplorer.CreateInstance(Device)

                    Try

                        TestWorker.ReportProgress(0, "Opening device...")
                        Display.Open()

                    Catch ex As Exception

                        MsgBox("Failed to open connection to POS display!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
                        Exit Sub

                    End Try

                    Try

                        TestWorker.ReportProgress(0, "Claiming device...")
                        Display.Claim(1000)

                    Catch ex As Exception

                        MsgBox("Failed to claim POS display!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
                        Display.Close()
                        Exit Sub

                    End Try

                    Try

                        TestWorker.ReportProgress(0, "Writing to display...")
                        Display.DeviceEnabled = True
                        ' Writes on rows 0 and 1, both from column 0. The second line shows the
                        ' device name reported by the service.
                        Display.DisplayTextAt(0, 0, "DalvoRia Test - OK", DisplayTextMode.Normal)
                        Display.DisplayTextAt(1, 0, Display.DeviceName, DisplayTextMode.Normal)

                    Catch ex As Exception

                        MsgBox("Failed to display text on POS display!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
                        Display.Close()
                        Exit Sub

                    End Try

                    Try

                        Display.Close()

                    Catch ex As Exception

                        MsgBox("Failed to close connection to POS display!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
                        Exit Sub

                    End Try

                    TestWorker.ReportProgress(0, "Test successful!")
                    MsgBox("The selected POS display tested successfully!", MsgBoxStyle.Information)

                    Exit Sub

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The status text arrives as UserState; the percentage is always 0 and
    ''' is not used.
    ''' </summary>
    Private Sub TestWorker_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles TestWorker.ProgressChanged
        lab_test.Text = e.UserState
    End Sub

    ''' <summary>
    ''' Runs after DoWork returns by any path (success, failure or no match) and resets the status
    ''' label.
    ''' </summary>
    Private Sub TestWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles TestWorker.RunWorkerCompleted
        lab_test.Text = "Standby."
    End Sub

End Class
