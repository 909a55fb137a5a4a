' Declares a Windows Forms payment form: designer controls bound through WithEvents, OLE DB data
' adapters with one connection and one DataSet, and Decimal fields for each tender type and the
' running totals. The constructor builds the controls through InitializeComponent. Dispose
' releases the component container and then the base form. Win32 calls are declared for bringing a
' window to the front, restoring it from minimized, and synthesizing mouse input.
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MultiTender
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lab_instructions As System.Windows.Forms.Label
    Friend WithEvents TransactionWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents txt_total As System.Windows.Forms.TextBox
    Friend WithEvents txt_tendered As System.Windows.Forms.TextBox
    Friend WithEvents txt_change As System.Windows.Forms.TextBox
    Friend WithEvents btn_part_ex As System.Windows.Forms.Button
    Friend WithEvents btn_1pound As System.Windows.Forms.Button
    Friend WithEvents btn_2pounds As System.Windows.Forms.Button
    Friend WithEvents lab_systems_status As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TestWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents lab_cashback As System.Windows.Forms.Label
    Friend WithEvents txt_cashback As System.Windows.Forms.TextBox
    Friend WithEvents tab_pay_buttons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btn_custom As System.Windows.Forms.Button
    Friend WithEvents check_cnp As System.Windows.Forms.CheckBox
    Friend WithEvents btn_assign_account As System.Windows.Forms.Button

    ''' <summary>
    ''' These adapters are declared without instances, so each must be created with its command and
    ''' connection before Fill or Update is called, or a NullReferenceException follows.
    ''' </summary>
    Dim da_transactions As OleDbDataAdapter
    Dim da_settings As OleDbDataAdapter
    Dim da_smtp_settings As OleDbDataAdapter
    Dim da_stock As OleDbDataAdapter
    Dim da_customers As OleDbDataAdapter
    Dim da_accounts As OleDbDataAdapter
    Dim da_users As OleDbDataAdapter
    Dim da_eft As OleDbDataAdapter
    Dim da_void As OleDbDataAdapter
    ''' <summary>
    ''' Unlike the adapters, the connection and DataSet are created with the form, so these two
    ''' fields are never Nothing once the form is built.
    ''' </summary>
    Dim con As New OleDbConnection
    Dim ds As New DataSet
    Dim sql As String
    Dim selected_user() As DataRow
    Dim focused_box As TextBox
    Dim total_surcharge_value As Decimal
    Dim selected_account As DataRow
    Dim account_selected As Boolean = False
    Dim account_balance As Decimal
    Dim AssignToAccount As Boolean
    Dim row As DataRow
    Dim VatTotal As Decimal
    Dim VatContent As Decimal
    Dim DiscountAmount As Decimal
    Dim SurchargeAmount As Decimal
    Dim DiscountPercentage As Decimal
    Dim SurchargePercentage As Decimal
    Dim NonVatTotal As Decimal       'nett
    Dim GrandTotal As Decimal
    Dim item_string As String
    Dim i As Integer
    Dim x As Integer
    Dim discount_applies As Boolean = False
    Dim CashValue As Decimal
    Dim ChequeValue As Decimal
    Dim CreditCardValue As Decimal
    Dim DebitCardValue As Decimal
    Dim AccountValue As Decimal
    Dim PartExValue As Decimal
    Dim CustomValue As Decimal
    Dim CashBackValue As Decimal
    Dim payment_string As String
    Dim selected_stock() As DataRow
    Dim ThisInvoiceID As String
    Dim TransactionFinalised As Boolean = False
    ''' <summary>
    ''' Declaring EFT WithEvents lets the form's methods handle its events through Handles clauses.
    ''' The instance is created with the form, so those handlers are wired from the start.
    ''' </summary>
    Private WithEvents EFT As New EFTSystem
    Dim status_green As Color = Color.FromArgb(192, 255, 192)
    Dim ThisTransactionID As Integer
    ''' <summary>
    ''' This starts at -1, while ThisTransactionID defaults to 0, so the two start out with
    ''' different values.
    ''' </summary>
    Dim ThisAccTransID As Integer = -1
    Dim ReceiptEmailAddress As String
    Dim CardReceiptsPrinted As Boolean = True
    Dim TestMode As Boolean = False


    ''' <summary>
    ''' SetForegroundWindow and OpenIcon take a window handle: OpenIcon restores a minimized window,
    ''' and SetForegroundWindow brings one to the front.
    ''' </summary>
    Private Declare Function SetForegroundWindow Lib "user32" _
        (ByVal hWnd As IntPtr) As Integer

    Private Declare Function OpenIcon Lib "user32" _
        (ByVal hWnd As IntPtr) As Integer

    ''' <summary>
    ''' mouse_event injects synthetic mouse input. dwFlags selects the action, such as a button down
    ''' or up.
    ''' </summary>
    Declare Sub mouse_event Lib "user32" (ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal cButtons As Integer, ByVal dwExtraInfo As Integer)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base form is disposed even if disposing a component throws.
        Try
            ' If disposing is False, the call comes from finalization, so the managed components
            ' are left alone. The components container is Nothing when no component was ever added
            ' to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
