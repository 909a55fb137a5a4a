''' <summary>
''' Fills an about dialog from the assembly metadata when it loads, then adds branding chosen by the
''' ResellerID string resource. Each of three known IDs sets the link text and appends contact and
''' credit text to the description; any other ID gets only credits. Clicking the link reads the same
''' resource again and starts a process for the matching address, so the load branches and the click
''' branches must be kept in step. Closing the dialog by any route turns Timer1 on terminal_screen
''' back on.
''' </summary>
Public NotInheritable Class AboutBox1

	Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Set the title of the form.
		Dim applicationTitle As String
		' An empty Title falls back to the assembly name. An assembly named "My.App" would show as
		' "About My", because the text after the last dot is dropped as if it were an extension.
		If My.Application.Info.Title <> "" Then
			applicationTitle = My.Application.Info.Title
		Else
			applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
		End If
		Me.Text = String.Format("About {0}", applicationTitle)
		' Initialize all of the text displayed on the About Box.
		Me.LabelProductName.Text = My.Application.Info.ProductName
		' Two spaces separate the assembly version from the beta_version text held on
		' terminal_screen.
		Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString) & "  " & terminal_screen.beta_version
		Me.LabelCopyright.Text = My.Application.Info.Copyright
		Me.TextBoxDescription.Text = My.Application.Info.Description

		Dim reseller_id As String
		reseller_id = My.Resources.ResellerID
		' This is an exact string comparison with "2786", with no trimming, so a resource value
		' such as " 2786" falls through to the Else branch.
		If reseller_id = CStr(2786) Then
			Me.PictureBox1.Image = My.Resources.ABOUT_BE
			Me.LinkLabel1.Text = "www.reseller-one.example"
			Dim part1 As String
			part1 = vbCrLf & vbCrLf & _
						"Sales / Enquiries: 01632 960001" & vbCrLf & _
						"Calls Cost 4.9p a minute from a BT landline," & vbCrLf & _
						"Lines Open: Monday to Friday, 9:30am to 5:30pm" & vbCrLf & vbCrLf & _
						"Technical Support: 01632 960002" & vbCrLf & _
						"Calls Cost 45p a minute from a BT landline," & vbCrLf & _
						"Lines Open: Monday to Sunday, 9:30am to 10:00pm"
			' AppendText keeps the assembly description set above and adds text after it, so every
			' branch extends that description rather than replacing it.
			Me.TextBoxDescription.AppendText(part1 & vbCrLf & vbCrLf & _
				"Reseller One is a subsidiary of" & vbCrLf & _
				"Sample Holdings Limited" & vbCrLf & _
				"Company Number: 0000000" & vbCrLf & _
				"VAT Number: 000 0000 00")

			Me.TextBoxDescription.AppendText(vbCrLf & vbCrLf & _
				">> Credits <<" & vbCrLf & _
				"Icon design by Alex Morgan - Many thanks!")

		ElseIf reseller_id = CStr(1377) Then

			' The logo is optional. If the file is missing, the picture box keeps whatever image
			' it already had.
			If System.IO.File.Exists(terminal_screen.prog_path & "\Working\Reseller Content\1377\AboutLogo.png") Then
				Me.PictureBox1.ImageLocation = terminal_screen.path & "\Working\Reseller Content\1377\AboutLogo.png"
				Me.PictureBox1.Load()
			End If

			Me.LinkLabel1.Text = "epos.reseller-two.example"

			Me.TextBoxDescription.AppendText(vbCrLf & vbCrLf & _
				"Please visit our website for further product information:" & vbCrLf & _
				"epos.reseller-two.example" & vbCrLf & vbCrLf & _
				"Support can be accessed via our website or Email directly:" & vbCrLf & _
				"support@reseller-two.example")

			Me.TextBoxDescription.AppendText(vbCrLf & vbCrLf & _
				">> Credits <<" & vbCrLf & _
				"Icon design by Alex Morgan - Many thanks!")

		ElseIf reseller_id = CStr(6714) Then

			Me.LinkLabel1.Text = "www.reseller-three.example"

			Me.TextBoxDescription.AppendText(vbCrLf & vbCrLf & _
				"Please visit our website for further product information:" & vbCrLf & _
				"www.reseller-three.example" & vbCrLf & vbCrLf & _
				"Support can be accessed via our website or Email directly:" & vbCrLf & _
				"support@reseller-three.example")

			Me.TextBoxDescription.AppendText(vbCrLf & vbCrLf & _
				">> Credits <<" & vbCrLf & _
				"Logo design by Sam Taylor" & vbCrLf & _
				"Icon design by Alex Morgan - Many thanks!")

		Else
			' An unknown or default ID leaves the link label text unchanged and appends only the
			' credits.
			Me.TextBoxDescription.AppendText(vbCrLf & vbCrLf & _
				">> Credits <<" & vbCrLf & _
				"Logo design by Sam Taylor" & vbCrLf & _
				"Icon design by Alex Morgan - Many thanks!")

		End If

	End Sub

	Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
		Me.Close()
	End Sub

	Private Sub AboutBox1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' FormClosed fires for every way of closing the form, so the timer restarts whether the
		' user clicks OK or uses the window's close button.
		terminal_screen.Timer1.Enabled = True
	End Sub

	Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
		Try
			Dim reseller_id As String
			reseller_id = My.Resources.ResellerID
			' These branches must match the IDs handled in the Load handler, or the link text and
			' the opened address will disagree.
			If reseller_id = CStr(2786) Then
				System.Diagnostics.Process.Start("www.reseller-one.example")
			ElseIf reseller_id = CStr(1377) Then
				System.Diagnostics.Process.Start("www.epos.reseller-two.example")
			ElseIf reseller_id = CStr(6714) Then
				System.Diagnostics.Process.Start("www.reseller-three.example")
			Else
				System.Diagnostics.Process.Start("www.vendorsoft.example")
			End If
		Catch ex As Exception
			' Any exception thrown by Process.Start ends up here and is shown as an information
			' message instead of propagating.
			MsgBox("The system could not start a web browser process! You may not have a web browser installed on this computer.", _
			 MsgBoxStyle.Information, Nothing)
		End Try
	End Sub

End Class
