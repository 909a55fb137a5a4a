' Loads the single EFT settings row from the settings database into the form's controls and writes
' the edited values back to that row on save. The adapter and table are kept in fields so that the
' save handler can update the same row the load handler read. Enabling chip and pin is refused
' unless the shared settings show the RS232 slip printer as enabled.
Imports System.Data.OleDb
Public Class chip_pin_settings
    Dim da_eft_settings As OleDbDataAdapter
    Dim con As New OleDbConnection
    Dim sql As String
    Dim EFTSettingsTable As New DataTable()

    Private Sub chip_pin_settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'open a connection to the database
        con.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\settings.mdb"
        sql = "SELECT * FROM eft_settings"
        da_eft_settings = New OleDbDataAdapter(sql, con)
        ' Fill appends rows, so clearing first makes row 0 the freshly read record; an empty
        ' eft_settings table makes Rows(0) throw.
        EFTSettingsTable.Clear()
        da_eft_settings.Fill(EFTSettingsTable)

        ' The stored number is used directly as the list position, matching what the save handler
        ' writes back from SelectedIndex.
        cb_system.SelectedIndex = EFTSettingsTable.Rows(0).Item("eft_system_type")
        check_enable.Checked = EFTSettingsTable.Rows(0).Item("eft_enable")
        txt_ip.Text = EFTSettingsTable.Rows(0).Item("terminal_ip")
        txt_port.Text = EFTSettingsTable.Rows(0).Item("terminal_port")
        txt_receipt_port.Text = EFTSettingsTable.Rows(0).Item("terminal_receipt_port")
    End Sub

    Private Sub btn_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exit.Click
        'close the screen
        Me.Close()
    End Sub

    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click

        'check if the rs232 slip printer is configured
        If check_enable.Checked = True Then
            ' Only the enabling case is checked; if the check fails, the box is unticked and
            ' nothing is written.
            If Not terminal_screen.ds.Tables("settings").Rows(0).Item("rs232_enable") Then
                MsgBox("A slip receipt printer must be installed and enabled on your system before the chip and pin module can be enabled! Please check that the slip receipt printer is configured in the 'Hardware' tab of the admin section.", MsgBoxStyle.Information)
                check_enable.Checked = False
                Exit Sub
            End If
        End If


        ' The builder gives the adapter the UPDATE command that the Update call below relies on.
        Dim vCmdBuilder As OleDbCommandBuilder = New OleDbCommandBuilder(da_eft_settings)
        EFTSettingsTable.Rows(0).Item("eft_system_type") = cb_system.SelectedIndex
        EFTSettingsTable.Rows(0).Item("eft_enable") = check_enable.Checked
        EFTSettingsTable.Rows(0).Item("terminal_ip") = txt_ip.Text
        EFTSettingsTable.Rows(0).Item("terminal_port") = txt_port.Text
        EFTSettingsTable.Rows(0).Item("terminal_receipt_port") = txt_receipt_port.Text
        Try
            ' Update writes only the rows whose values have changed; if it fails, the success
            ' message is skipped.
            da_eft_settings.Update(EFTSettingsTable)
        Catch ex As Exception
            MsgBox("An error occurred during the save process!" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try

        MsgBox("EFT settings saved successfully!", MsgBoxStyle.Information)
    End Sub
End Class
