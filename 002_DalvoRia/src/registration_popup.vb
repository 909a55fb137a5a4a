''' <summary>
''' Builds a machine identifier from the processor ID, a network adapter's MAC address or the C:
''' volume serial, and a millisecond-based salt, then hands it to an activation web page. A key the
''' user enters is checked, written to the registry, and the program ends so it restarts with the
''' key. Setting CurrentKey before the form loads prefills the key box. The resource value
''' ResellerID chooses both the intro text and the web address.
''' </summary>
Public Class registration_popup
    Public CurrentKey As String


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btn_generate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_generate.Click
        ' DoEvents lets the placeholder text paint before the WMI queries run.
        txt_machine_id.Text = "Please wait..."
        Application.DoEvents()
        Dim physicalAddress As String
        Dim val As System.Management.ManagementObject
        Dim oquery = New System.Management.ManagementObjectSearcher("Select * From Win32_Processor")
        Dim queryCollection As System.Management.ManagementObjectCollection = oquery.Get()
        Dim disk As System.Management.ManagementObject
        physicalAddress = 0
        ' If there are several processors, the ID of the last one enumerated is kept.
        For Each val In queryCollection
            physicalAddress = val.Item("ProcessorID")
        Next
        ' An empty processor ID is replaced by a fixed 16-character value, so the later substrings
        ' still have text to read.
        If physicalAddress = vbNullString Or physicalAddress = "" Then
            physicalAddress = "ABBAABBA00000AFF"
        End If
        ' Only the first matching adapter is used. Its MAC address, with the colons removed,
        ' normally has 12 hex characters.
        oquery = New System.Management.ManagementObjectSearcher("Select * From Win32_NetworkAdapter WHERE Manufacturer !='Microsoft' AND AdapterTypeID = '0'")
        queryCollection = oquery.Get()
        ' When no adapter matches, this stays "0" (length 1), so the volume serial is used
        ' instead.
        Dim net_id As String = 0
        For Each val In queryCollection
            net_id = val.Item("MACAddress").ToString.Replace(":", "")
            Exit For
        Next

        disk = New System.Management.ManagementObject("Win32_LogicalDisk.DeviceID=""C:""")
        Dim disk_id As String
        ' With a full MAC address, the last four hex characters are used. Otherwise the first four
        ' characters of the C: volume serial are dropped.
        If net_id.Length = 12 Then
            disk_id = net_id.Substring(8)
        Else
            disk_id = disk.Properties("VolumeSerialNumber").Value.ToString.Remove(0, 4)
        End If

        ' Millisecond is 0 to 999. Adding 7 does numeric addition, giving 7 to 1006. For example,
        ' 123 becomes 130, which pads to "0130".
        Dim ran As String = Now().Millisecond
        ran = ran + 7
        ran = ran.PadLeft(4, "0")
        Dim Key1 As String
        Key1 = physicalAddress.Substring(0, 4)
        ' Each group is a 4-hex-digit slice times the salt, plus a constant, written in hex. One
        ' salt digit is then appended. Key1 takes the salt's last digit, and Key4 takes its first.
        Key1 = Hex(CDbl("&H" & Key1) * CDbl(ran) + CDbl("&H21AA265")) & ran.Substring(3, 1)
        Key1 = Key1.PadLeft(8, "0")

        Dim Key2 As String
        Key2 = physicalAddress.Substring(4, 4)
        Key2 = Hex(CDbl("&H" & Key2) * CDbl(ran) + CDbl("&H17EF189")) & ran.Substring(2, 1)
        Key2 = Key2.PadLeft(8, "0")



        Dim Key3 As String
        ' Key3 mixes in the MAC or volume-derived digits instead of the processor ID.
        Key3 = Hex(CDbl("&H" & disk_id) * CDbl(ran) + CDbl("&H2BEF111")) & ran.Substring(1, 1)
        Key3 = Key3.PadLeft(8, "0")

        Dim Key4 As String
        Key4 = physicalAddress.Substring(12, 4)
        Key4 = Hex(CDbl("&H" & Key4) * CDbl(ran) + CDbl("&H1AEA177")) & ran.Substring(0, 1)
        Key4 = Key4.PadLeft(8, "0")

        ' The result has four groups of at least eight characters each, joined by hyphens.
        txt_machine_id.Text = Key1 & "-" & Key2 & "-" & Key3 & "-" & Key4

    End Sub

    Private Sub btn_activate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_activate.Click
        txt_key.Text = txt_key.Text.Trim(" ")
        ' A key is accepted only if it is exactly 97 characters after trimming spaces and
        ' IsNumeric accepts it.
        If Len(txt_key.Text) = 97 And IsNumeric(txt_key.Text) = True Then
            Dim objReadReg As Microsoft.Win32.RegistryKey
            ' The key is opened writable under HKEY_LOCAL_MACHINE, and the value "key" is stored
            ' there.
            objReadReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\CaldeRa Applications\DalvoRia", True)
            objReadReg.SetValue("key", txt_key.Text)
            objReadReg.Close()
            ' The message is shown before End terminates the application, so the new key is read
            ' on the next start.
            MsgBox("Key entry complete!" & vbNewLine & vbNewLine & "DalvoRia will now close so that it can be restarted using your new activation key...", MsgBoxStyle.Information)
            End
        Else
            MsgBox("Invalid key length or type entered!" & vbNewLine & vbNewLine & "Please ensure you have copied your activation key exactly as specified in your activation email.", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub btn_website_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_website.Click
        ' The machine ID box text is passed as the mid query parameter in Internet Explorer. If
        ' Generate was never clicked, this is whatever text the box holds.
        Select Case My.Resources.ResellerID
            Case 2786
                Process.Start("IExplore.exe", "www.reseller-a.example/software/activation.php?mid=" & txt_machine_id.Text)
            Case 6714
                Process.Start("IExplore.exe", "www.reseller-b.example/activation.php?mid=" & txt_machine_id.Text)
            Case 1377
                Process.Start("IExplore.exe", "www.reseller-c.example/activation.php?mid=" & txt_machine_id.Text)
            Case Else
                Process.Start("IExplore.exe", "www.vendor.example/activations.php?mid=" & txt_machine_id.Text)
        End Select
    End Sub

    Private Sub registration_popup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The splash screen is closed once this form loads.
        SplashScreen1.Close()

        If String.IsNullOrEmpty(CurrentKey) = False Then
            txt_key.Text = CurrentKey
        End If

        ' Only the web address in the intro text varies between these cases.
        Select Case My.Resources.ResellerID
            Case 2786
                lab_intro.Text = "To request a 30 day trial key press the 'Generate Machine ID' button below.  This will generate a unique machine indentifier code for your PC.  Once you have this code you can visit our website at http://www.reseller-a.example to get your free 30 day trial key."
            Case 6714
                lab_intro.Text = "To request a 30 day trial key press the 'Generate Machine ID' button below.  This will generate a unique machine indentifier code for your PC.  Once you have this code you can visit our website at http://www.reseller-b.example to get your free 30 day trial key."
            Case 1377
                lab_intro.Text = "To request a 30 day trial key press the 'Generate Machine ID' button below.  This will generate a unique machine indentifier code for your PC.  Once you have this code you can visit our website at http://www.reseller-c.example to get your free 30 day trial key."
            Case Else
                lab_intro.Text = "To request a 30 day trial key press the 'Generate Machine ID' button below.  This will generate a unique machine indentifier code for your PC.  Once you have this code you can visit our website at http://www.vendor.example to get your free 30 day trial key."
        End Select
    End Sub
End Class
