<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class terminal_screen
    Inherits System.Windows.Forms.Form

    'DB Data Adapters
    Dim da_stock As OleDb.OleDbDataAdapter
    ''' <summary>
    ''' This is an ODBC adapter, unlike the OleDb ones around it, so it needs its own ODBC
    ''' connection and cannot use con.
    ''' </summary>
    Dim da_updates As Odbc.OdbcDataAdapter
    Dim da_settings As OleDb.OleDbDataAdapter
    Dim da_transactions As OleDb.OleDbDataAdapter
    Dim da_accounts As OleDb.OleDbDataAdapter
    Dim da_web_sync As OleDb.OleDbDataAdapter
    Dim da_ud_settings As OleDb.OleDbDataAdapter
    Dim da_hq_settings As OleDb.OleDbDataAdapter
    Dim da_smtp_settings As OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Shared members belong to the class, not to one form, so every terminal_screen instance reads
    ''' and writes the same value.
    ''' </summary>
    Public Shared da_users As OleDb.OleDbDataAdapter

    'DB Connection

    'Main DB

    Dim sql As String

    'Rows matched during code scan/search
    Public Shared selected_stock As DataRow()
    Dim selected_transactions As DataRow()

    'The total price of the current sale
    Public Shared trans_total As Decimal
    ''' <summary>
    ''' Decimal keeps money in base ten, so sums of prices like 0.10 add exactly with no binary
    ''' rounding drift.
    ''' </summary>
    Public Shared trans_vat As Decimal
    Public Shared trans_vat_content As Decimal
    Public Shared trans_nonvat As Decimal
    Public Shared trans_cost As Decimal

    Dim answer As String

    'Checkout stores the extended item list

    'A deep copy of checkout stored every time the total is changed to allow cancelling of interrupted transactions
    Dim checkout_interrupted As DataTable

    ''' <summary>
    ''' Being fields rather than locals, these keep their value between calls, and a method that
    ''' calls another which also uses them finds them changed on return.
    ''' </summary>
    Dim i As Integer 'General Function Use
    Dim x As Integer 'General Function Use

    Public Shared ud_items As DataRow() 'Items placed on the UDs during the UD editing screen
    ''' <summary>
    ''' Single is binary floating point, unlike the Decimal totals, so a fraction such as 0.1 is
    ''' stored only approximately.
    ''' </summary>
    Public Shared next_quantity As Single 'Next quantity to use for selected item

    Public Shared keypad_mode As String 'Tracks the keypad usage and acts as a switch for this depending on screen position

    Dim found As Boolean

    Public Shared display_mode As String       'Tracks mode of display/keypad screen

    Public Shared selected_user As DataRow() 'Tracks the selected user from the database

    Public Shared key_type As String 'Control the type of key pressed

    Dim checks1 As Boolean = False
    Dim checks2 As Boolean = False
    Dim checks3 As Boolean = False
    Dim checks4 As Boolean = False

    Dim key_instant As Integer
    Dim key_result As Integer

    Public Shared path As String 'Stores the current execution path

    Public Shared prog_path As String

    Public Shared SelectedCheckoutRow As DataRow

    ''' <summary>
    ''' Only start_ip is a String; start_mode and start_id are both Integer.
    ''' </summary>
    Public Shared start_ip As String

    Public Shared last_minute As Integer

    Private printer_retry As Integer

#Region "Licence"
    Private licence_info As String
#End Region

#Region "Command_and_Answer"
    ''' <summary>
    ''' Built by the field initializer, before InitializeComponent runs in New, and reused by every
    ''' method, so text and parameters set by one use remain until the next one replaces them.
    ''' </summary>
    Private cmd As New OleDb.OleDbCommand
#End Region

    Public Shared standby_counter As Integer    'Idle time counter used for closure of end of day without user present

    Dim message_index As Integer
    Public Shared returning_measure As Decimal

    'Web Sync
    Dim monitor_holdoff As Boolean = False

    'Logging
    Dim LoggingEnable As Boolean = True

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles NotesBox attach as soon as this initializer
    ''' assigns the box.
    ''' </summary>
    Dim WithEvents NotesBox As New TextBox
    Dim NotesBoxLabel As New Label

    Dim DisplayEmulation As String
    Dim VFDCheckoutItemID As Integer
    Dim UnassignedPriceID As Integer

    Dim PrinterFirstTick As Boolean = True

    Dim TestModeEnable As Boolean = False
    Dim TestModeCycleCount As Integer = 0

    Dim AutoLicenceSSHSession As Tamir.SharpSsh.jsch.Session

    ''' <summary>
    ''' The Friend WithEvents controls and timers are Nothing until InitializeComponent creates
    ''' them, so nothing may use them before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when called from the finalizer, and managed objects must not be
        ' touched then.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base class is disposed last, so the window handle outlives the components disposed
        ' above.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
