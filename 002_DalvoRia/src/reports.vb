' Declares the reports form's shared state: OleDb adapters, two connections and a DataSet, running
' Decimal totals for VAT and till figures, and column-hiding, purchase-order and department
' fields. All of these are form-level fields, so every method of the form reads and writes the
' same values. The constructor builds the designer controls and then records where each tab page's
' direct child controls sit, keyed by the control itself. Dispose releases the designer's
' component container before the base form's resources.
Imports System.Data.OleDb.OleDbDataAdapter
Imports System.Data.OleDb.OleDbConnection
Imports System.Math
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class reports
    Inherits System.Windows.Forms.Form

    'DLL FOR FORCED MOUSE CLICK
    Declare Sub mouse_event Lib "user32" (ByVal dwFlags As Integer, ByVal dX As Integer, ByVal dY As Integer, ByVal cButtons As Integer, ByVal dwExtraInfo As Integer)

    'DATABASE & DATASET
    Dim da_stock, da_settings, da_float, da_z, da_suppliers, da_transactions, da_accounts As OleDb.OleDbDataAdapter, da_departments, da_customers, da_smtp, da_z_image As OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Both connections are created with the form and live as long as it does. Any method that
    ''' opens one works with that same object.
    ''' </summary>
    Dim con, con_settings As New OleDb.OleDbConnection
    Dim ds As New DataSet
    Dim sql As String

    'VAT ANALYSIS
    Dim i, x, y As Integer
    Dim selected_transactions() As DataRow
    Dim entry_index As Integer
    Dim page_count As Integer
    Dim datebox As System.Windows.Forms.TextBox
    Dim selected_item() As DataRow
    ''' <summary>
    ''' Decimal fields start at zero. Any code that sums into them must clear them before a new run,
    ''' or the totals carry over.
    ''' </summary>
    Dim total_vat, total_nonvat, grand_total, total_cost, total_profit, total_charges As Decimal
    Dim total_goods, total_vat_goods, total_part_ex, total_custom As Decimal
    Dim end_column_point As Integer
    ''' <summary>
    ''' A plain Dictionary does not promise any enumeration order, unlike the two SortedDictionary
    ''' fields below.
    ''' </summary>
    Dim vat_table As New Dictionary(Of Decimal, Decimal)
    Dim vat_value As Decimal
    Dim trans_cash, trans_cheques, trans_cards, trans_partex, trans_on_account, trans_off_account, trans_custom As Decimal
    Dim total_cash, total_cheques, total_cards, total_on_account, total_off_account As Decimal
    Dim total_transactions As Integer
    Dim total_pay_ins, total_pay_outs As Decimal
    Dim IsNoSale As Boolean

    'COLUMN HIDING
    Dim HiddenColumns As New List(Of String)
    ''' <summary>
    ''' Starts True, as a Boolean gate for column-hiding events.
    ''' </summary>
    Dim ColumnHideEventEnable As Boolean = True
    Dim LastResizeID As Integer

    'PURCHASE ORDERS
    Dim POTable As DataTable
    ''' <summary>
    ''' Public, so code outside the form can set it before the form uses it. It defaults to False.
    ''' </summary>
    Public IsSpecificSupplier As Boolean = False

    'DEPARTMENTS
    Dim ItemData As New DataTable

    'TILL ANALYSIS
    Friend SelectedTransaction As DataRow
    ''' <summary>
    ''' SortedDictionary keeps its Decimal keys in ascending order. Enumerating it, for example with
    ''' keys 20 and 5, yields 5 first.
    ''' </summary>
    Dim BatchVATTable As New SortedDictionary(Of Decimal, Decimal)
    Dim TotalHistoryTable As New SortedDictionary(Of Decimal, Decimal)

    ''' <summary>
    ''' Where the designer placed the tab pages' controls. Mono anchors them against the pages'
    ''' first, smaller size, so Load places them again once the pages have their own.
    ''' </summary>
    Private ReadOnly designer_places As New Dictionary(Of Control, Point)

    ''' <summary>
    ''' InitializeComponent must run first. Before it, TabControl1 is Nothing and the loop would
    ''' throw.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        For Each page As TabPage In TabControl1.TabPages
            ' Only the direct children of each page are recorded. Controls nested inside a panel
            ' or group box on the page are not. The indexer assignment overwrites an existing key
            ' rather than throwing.
            For Each c As Control In page.Controls
                designer_places(c) = c.Location
            Next
        Next
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, the call comes from the finalizer, so managed components are
        ' left alone. components stays Nothing if the designer created none.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls. They are assigned in
    ''' InitializeComponent.
    ''' </summary>
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cb_suppliers As System.Windows.Forms.ComboBox
    Friend WithEvents btn_reorder As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents check_nosale As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cb_terminal As System.Windows.Forms.ComboBox
    Friend WithEvents check_custom_3 As System.Windows.Forms.CheckBox
    Friend WithEvents check_custom_2 As System.Windows.Forms.CheckBox
    Friend WithEvents check_custom_1 As System.Windows.Forms.CheckBox
    Friend WithEvents check_user_name As System.Windows.Forms.CheckBox
    Friend WithEvents check_customer_name As System.Windows.Forms.CheckBox
    Friend WithEvents check_payment_totals As System.Windows.Forms.CheckBox
    Friend WithEvents check_vat_breakdown As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cb_customer As System.Windows.Forms.ComboBox
    Friend WithEvents till_date_to As System.Windows.Forms.DateTimePicker
    Friend WithEvents till_date_from As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cb_show_users As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btn_show_detail As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_till As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents btn_export_2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents check_show_warehouse As System.Windows.Forms.CheckBox

End Class
