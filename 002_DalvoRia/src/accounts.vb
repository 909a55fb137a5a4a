' Declares part of a Windows form that holds an OLE DB connection, a DataSet with four data
' adapters, and shared state for building and printing statements: selected customer and
' transaction rows, page and line counters, and running goods, VAT and invoice totals. The
' constructor builds the designer controls, and Dispose releases the component container before
' the base form.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports DalvoRia.config
Imports JRO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class accounts
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btn_statement_print As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_statement_preview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_pagesetup_statement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_manual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_credit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_debit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents check_at_cost As System.Windows.Forms.CheckBox
    Friend WithEvents check_at_cost_plus_vat As System.Windows.Forms.CheckBox

    Dim con As New OleDbConnection
    Dim ds As New DataSet
    Dim sql As String
    Dim da_business_customers, da_individuals, da_accounts, da_settings As OleDbDataAdapter
    Dim i As Integer
    Dim selected_customer() As DataRow
    Dim selected_transactions() As DataRow
    Dim page_count As Integer
    Dim entry_index As Integer
    Dim goods_total As Decimal
    Dim vat_total As Decimal
    Dim invoice_total As Decimal
    Dim line_number As Integer
    Dim item_number As Integer
    Dim statement_days As String
    Dim vat_table As New Dictionary(Of Decimal, Decimal)
    Dim answer As String
    Dim comment_string As String
    Dim combo_event As Boolean = True
    Dim bypass_statement_prompt As Boolean
    ''' <summary>
    ''' Both sort strings order customers by the absolute value of customer_acc_number, ascending;
    ''' they start identical but are held separately for business and individual customers.
    ''' </summary>
    Dim business_sort_string As String = "ORDER BY ABS(customer_acc_number) ASC"
    Dim individual_sort_string As String = "ORDER BY ABS(customer_acc_number) ASC"
    Friend SelectedTransaction As DataRow
    Dim ItemData As New DataTable
    Dim PageBoundRight As Integer
    Dim PageBoundBottom As Integer
    Dim sales_completed As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call (disposing True), not during
        ' finalization, and only when one was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs in every case, after the component list.
        MyBase.Dispose(disposing)
    End Sub

End Class
