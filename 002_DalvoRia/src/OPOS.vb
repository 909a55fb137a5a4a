''' <summary>
''' Starts the receipt printer, customer display and cash drawer through POS for .NET, using flags
''' and saved device ids from row 0 of the "settings" table in terminal_screen.ds. start_opos clears
''' the three shared device fields, builds one PosExplorer, then runs the printer, display and
''' drawer routines in that order. Each routine uses that explorer to pick a device, then opens,
''' claims and enables it. The device fields are public so other code can use the devices once
''' started. A startup failure shows a message box and skips the remaining steps of that routine
''' only.
''' </summary>
Module OPOS
    Public opos_printer As Microsoft.PointOfService.PosPrinter
    Public opos_drawer As Microsoft.PointOfService.CashDrawer
    Public opos_display As Microsoft.PointOfService.LineDisplay
    ''' <summary>
    ''' Every start routine finds its devices through this instance, so start_opos must create it
    ''' before any of them runs.
    ''' </summary>
    Public pos_explorer As Microsoft.PointOfService.PosExplorer

    ''' <summary>
    ''' Order matters: start_printer can already create opos_drawer before start_drawer runs.
    ''' </summary>
    Public Sub start_opos()
        ' Clearing the fields first lets the Is Nothing checks after each search loop detect a
        ' missing match on a repeat call, instead of finding a device left from an earlier start.
        opos_printer = Nothing
        opos_drawer = Nothing
        opos_display = Nothing
        pos_explorer = New Microsoft.PointOfService.PosExplorer()
        start_printer()
        start_display()
        start_drawer()
    End Sub

    Private Sub start_printer()
        ' Unless both rs232_enable and opos_printer_enable are True, the whole routine is skipped,
        ' including the cash-drawer block inside it, and opos_printer stays Nothing.
        If terminal_screen.ds.Tables("settings").Rows(0)("rs232_enable") = True And terminal_screen.ds.Tables("settings").Rows(0)("opos_printer_enable") = True Then
            SplashScreen1.lab_action.Text = "Starting OPOS Printer..."
            Try
                ' A saved id of "-1" selects whichever PosPrinter the explorer reports as the
                ' default, instead of matching a specific device.
                If terminal_screen.ds.Tables("settings").Rows(0)("opos_printer_id") = "-1" Then
                    Dim printer_device As Microsoft.PointOfService.DeviceInfo = pos_explorer.GetDevice("PosPrinter") 'default device of this type
                    opos_printer = pos_explorer.CreateInstance(printer_device)
                Else
                    For Each DeviceInfo As Microsoft.PointOfService.DeviceInfo In pos_explorer.GetDevices()
                        If DeviceInfo.Type = "PosPrinter" Then
                            ' The saved id is the manufacturer name, description and hardware path
                            ' joined with no separator. A device with "Maker", "Model" and "COM3"
                            ' matches the id "MakerModelCOM3". The first matching printer wins.
                            If DeviceInfo.ManufacturerName & DeviceInfo.Description & DeviceInfo.HardwarePath = terminal_screen.ds.Tables("settings").Rows(0)("opos_printer_id") Then
                                opos_printer = pos_explorer.CreateInstance(DeviceInfo)
                                Exit For
                            End If
                        End If
                    Next
                    ' If the loop ends with no instance, no printer matched. Throwing sends that
                    ' case to the same message box as explorer errors.
                    If opos_printer Is Nothing Then Throw New Exception("No attached OPOS printer matches the saved device id.")
                End If
            Catch ex As Exception
                MsgBox("An error occured during the startup of your OPOS printer!" + vbNewLine + vbNewLine + "Please ensure your OPOS driver is confirgured correctly. For more help check our website help section. If you need to contact our support team regarding this error please provide the following error text:-" + vbNewLine + vbNewLine + ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            ' Only PosControlException is caught around Open, Claim and enable, so any other
            ' exception type propagates out of start_opos. A failure here also returns before the
            ' cash-drawer block below can run.
            Try
                opos_printer.Open()
                ' Claim asks for exclusive access and waits up to 1000 milliseconds. The device
                ' must be opened and claimed before DeviceEnabled is set.
                opos_printer.Claim(1000)
                opos_printer.DeviceEnabled = True
            Catch ex As Microsoft.PointOfService.PosControlException
                MsgBox("An error occured during the startup of your OPOS printer!" + vbNewLine + vbNewLine + "Please ensure your OPOS driver is confirgured correctly. For more help check our website help section. If you need to contact our support team regarding this error please provide the following error text:-" + vbNewLine + vbNewLine + ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            ' This block runs only after the printer was opened, claimed and enabled. It sets up
            ' the drawer under cash_drawer_enable with the same default-or-match lookup on
            ' opos_drawer_id, but it does not start the drawer timer that start_drawer enables.
            If terminal_screen.ds.Tables("settings").Rows(0)("cash_drawer_enable") = True Then
                SplashScreen1.lab_action.Text = "Starting OPOS Cash Drawer..."
                Try
                    If terminal_screen.ds.Tables("settings").Rows(0)("opos_drawer_id") = "-1" Then
                        Dim drawer_device As Microsoft.PointOfService.DeviceInfo = pos_explorer.GetDevice("CashDrawer") 'default device of this type
                        opos_drawer = pos_explorer.CreateInstance(drawer_device)
                    Else
                        For Each DeviceInfo As Microsoft.PointOfService.DeviceInfo In pos_explorer.GetDevices()
                            If DeviceInfo.Type = "CashDrawer" Then
                                If DeviceInfo.ManufacturerName & DeviceInfo.Description & DeviceInfo.HardwarePath = terminal_screen.ds.Tables("settings").Rows(0)("opos_drawer_id") Then
                                    opos_drawer = pos_explorer.CreateInstance(DeviceInfo)
                                    Exit For
                                End If
                            End If
                        Next
                        If opos_drawer Is Nothing Then Throw New Exception("No attached OPOS cash drawer matches the saved device id.")
                    End If
                Catch ex As Exception
                    MsgBox("An error occured during the startup of your OPOS cash drawer!" + vbNewLine + vbNewLine + "Please ensure your OPOS driver is confirgured correctly. For more help check our website help section. If you need to contact our support team regarding this error please provide the following error text:-" + vbNewLine + vbNewLine + ex.Message, MsgBoxStyle.Exclamation)
                    Exit Sub
                End Try

                Try
                    opos_drawer.Open()
                    opos_drawer.Claim(1000)
                    opos_drawer.DeviceEnabled = True
                Catch ex As Microsoft.PointOfService.PosControlException
                    MsgBox("An error occured during the startup of your OPOS cash drawer!" + vbNewLine + vbNewLine + "Please ensure your OPOS driver is confirgured correctly. For more help check our website help section. If you need to contact our support team regarding this error please provide the following error text:-" + vbNewLine + vbNewLine + ex.Message, MsgBoxStyle.Exclamation)
                    Exit Sub
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup-and-open sequence as the printer, for a LineDisplay, gated on display_enable and
    ''' opos_display_enable. A failure leaves only opos_display unset, and start_opos still calls
    ''' start_drawer afterwards.
    ''' </summary>
    Private Sub start_display()
        If terminal_screen.ds.Tables("settings").Rows(0)("display_enable") = True And terminal_screen.ds.Tables("settings").Rows(0)("opos_display_enable") = True Then
            SplashScreen1.lab_action.Text = "Starting OPOS Customer Display..."
            Try
                ' "-1" again means the explorer's default device of this type.
                If terminal_screen.ds.Tables("settings").Rows(0)("opos_display_id") = "-1" Then
                    Dim display_device As Microsoft.PointOfService.DeviceInfo = pos_explorer.GetDevice("LineDisplay") 'default device of this type
                    opos_display = pos_explorer.CreateInstance(display_device)
                Else
                    For Each DeviceInfo As Microsoft.PointOfService.DeviceInfo In pos_explorer.GetDevices()
                        If DeviceInfo.Type = "LineDisplay" Then
                            ' The id uses the same concatenated manufacturer, description and
                            ' hardware-path format as the printer.
                            If DeviceInfo.ManufacturerName & DeviceInfo.Description & DeviceInfo.HardwarePath = terminal_screen.ds.Tables("settings").Rows(0)("opos_display_id") Then
                                opos_display = pos_explorer.CreateInstance(DeviceInfo)
                                Exit For
                            End If
                        End If
                    Next
                    ' With no matching display the routine throws, so the open step below never
                    ' runs on a Nothing reference from this branch.
                    If opos_display Is Nothing Then Throw New Exception("No attached OPOS customer display matches the saved device id.")
                End If
            Catch ex As Exception
                MsgBox("An error occured during the startup of your OPOS customer display!" + vbNewLine + vbNewLine + "Please ensure your OPOS driver is confirgured correctly. For more help check our website help section. If you need to contact our support team regarding this error please provide the following error text:-" + vbNewLine + vbNewLine + ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            Try
                opos_display.Open()
                opos_display.Claim(1000)
                opos_display.DeviceEnabled = True
            Catch ex As Microsoft.PointOfService.PosControlException
                MsgBox("An error occured during the startup of your OPOS customer display!" + vbNewLine + vbNewLine + "Please ensure your OPOS driver is confirgured correctly. For more help check our website help section. If you need to contact our support team regarding this error please provide the following error text:-" + vbNewLine + vbNewLine + ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens the cash drawer under opos_drawer_enable alone, independent of the printer flags. It
    ''' reuses the "-1" default rule and the concatenated id format of the other routines.
    ''' </summary>
    Private Sub start_drawer()
        If terminal_screen.ds.Tables("settings").Rows(0)("opos_drawer_enable") = True Then
            SplashScreen1.lab_action.Text = "Starting OPOS Cash Drawer..."
            Try
                If terminal_screen.ds.Tables("settings").Rows(0)("opos_drawer_id") = "-1" Then
                    Dim drawer_device As Microsoft.PointOfService.DeviceInfo = pos_explorer.GetDevice("CashDrawer") 'default device of this type
                    opos_drawer = pos_explorer.CreateInstance(drawer_device)
                Else
                    For Each DeviceInfo As Microsoft.PointOfService.DeviceInfo In pos_explorer.GetDevices()
                        If DeviceInfo.Type = "CashDrawer" Then
                            ' As with the other devices, the first CashDrawer whose joined
                            ' manufacturer, description and hardware path equals opos_drawer_id is
                            ' used.
                            If DeviceInfo.ManufacturerName & DeviceInfo.Description & DeviceInfo.HardwarePath = terminal_screen.ds.Tables("settings").Rows(0)("opos_drawer_id") Then
                                opos_drawer = pos_explorer.CreateInstance(DeviceInfo)
                                Exit For
                            End If
                        End If
                    Next
                    If opos_drawer Is Nothing Then Throw New Exception("No attached OPOS cash drawer matches the saved device id.")
                End If
            Catch ex As Exception
                MsgBox("An error occured during the startup of your OPOS cash drawer!" + vbNewLine + vbNewLine + "Please ensure your OPOS driver is confirgured correctly. For more help check our website help section. If you need to contact our support team regarding this error please provide the following error text:-" + vbNewLine + vbNewLine + ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            Try
                opos_drawer.Open()
                opos_drawer.Claim(1000)
                opos_drawer.DeviceEnabled = True
                ' The drawer timer on terminal_screen is enabled only after Open, Claim and enable
                ' all succeed. Any failure above returns before this line and leaves the timer
                ' unchanged.
                terminal_screen.timer_opos_drawer.Enabled = True
            Catch ex As Microsoft.PointOfService.PosControlException
                MsgBox("An error occured during the startup of your OPOS cash drawer!" + vbNewLine + vbNewLine + "Please ensure your OPOS driver is confirgured correctly. For more help check our website help section. If you need to contact our support team regarding this error please provide the following error text:-" + vbNewLine + vbNewLine + ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try
        End If
    End Sub
End Module
