Partial Class terminal_screen
    Inherits System.Windows.Forms.Form

    Friend WithEvents gb_scanner As System.Windows.Forms.GroupBox
    Friend WithEvents txt_input As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel9 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btn_interrupt As System.Windows.Forms.Button
    Friend WithEvents txt_total_small As System.Windows.Forms.TextBox
    Friend WithEvents txt_total As System.Windows.Forms.TextBox
    Friend WithEvents printer_port As System.IO.Ports.SerialPort
    Friend WithEvents Timer_timeout As System.Windows.Forms.Timer
    Friend WithEvents timer_display As System.Windows.Forms.Timer
    Friend WithEvents display_port As System.IO.Ports.SerialPort
    Friend WithEvents timer_scan As System.Windows.Forms.Timer
    Friend WithEvents timer_printer_monitor As System.Windows.Forms.Timer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents timer_character As System.Windows.Forms.Timer
    Friend WithEvents timer_opos_drawer As System.Windows.Forms.Timer
    Friend WithEvents timer_auto_login As System.Windows.Forms.Timer
    Friend WithEvents A4Receipt As System.Drawing.Printing.PrintDocument
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btn_sale_mode As System.Windows.Forms.Button
    Friend WithEvents panel_eeo As System.Windows.Forms.Panel
    Friend WithEvents lab_eeonline_status As System.Windows.Forms.Label
    Friend WithEvents lab_last_sync As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents EEOnlineWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents test_timer As System.Windows.Forms.Timer
    Friend WithEvents btn_custom As System.Windows.Forms.Button
    Friend WithEvents cb_ud_set As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btn_clear As System.Windows.Forms.Button
    Friend WithEvents btn_z As System.Windows.Forms.Button
    Friend WithEvents HQSyncTimer As System.Windows.Forms.Timer
    Friend WithEvents HQWorker As System.ComponentModel.BackgroundWorker

    Public Shared con As New System.Data.OleDb.OleDbConnection
    Public Shared ds As New System.Data.DataSet
    Public Shared checkout As New System.Data.DataTable
    Public Shared logged_in As Integer = -1
    Public Shared start_mode As Integer = -1
    Public Shared start_id As Integer = -1
    Public Shared UDItemList As New System.Collections.Generic.SortedList(Of Integer, String)
    Public Shared global_discount As Decimal = 0
    Public Shared DrawerStatus As String = "Disabled"
    Public Shared IsAccountPayment As Boolean = False
    Public Shared training_mode As Boolean = False
    Public Shared erase_xml As Boolean = False
    Public Shared vat_table As New System.Collections.Generic.Dictionary(Of Decimal, Decimal)
    Public Shared label_buffer As New System.Collections.Generic.Dictionary(Of String, Integer)
    Public Shared eem_enable As Boolean = False
    Public Shared web_sync_enable As Boolean = False
    Public Shared web_sync_licenced As Boolean = False
    Public Shared beta_version As String = ""
    Public Shared EEOnlineModule As New WebSync
    Public Shared ExtendedConfig As New System.Xml.XmlDocument
    Public Shared eft_enable As Boolean = False
    Public Shared eft_licenced As Boolean = False
    Public Shared AgeCheckItems As New System.Collections.Generic.List(Of String)
    Public Shared CustomText1 As String = ""
    Public Shared CustomText2 As String = ""
    Public Shared CustomText3 As String = ""
    Public Shared version As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
End Class
