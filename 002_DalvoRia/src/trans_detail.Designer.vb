<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class trans_detail
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btn_custom = New System.Windows.Forms.ToolStripButton
        Me.btn_reprint = New System.Windows.Forms.ToolStripButton
        Me.btn_close = New System.Windows.Forms.ToolStripButton
        Me.lv_items = New System.Windows.Forms.ListView
        Me.lv_payments = New System.Windows.Forms.ListView
        Me.lv_totals = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_custom, Me.btn_reprint, Me.btn_close})
        Me.btn_custom.Text = "Custom Data"
        Me.btn_reprint.Text = "Reprint A4 Receipt"
        Me.btn_close.Text = "Close"
        Me.lv_items.View = System.Windows.Forms.View.Details
        Me.lv_items.FullRowSelect = True
        Me.lv_items.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv_items.Columns.Add("Code", 90)
        Me.lv_items.Columns.Add("Description", 220)
        Me.lv_items.Columns.Add("Qty", 50)
        Me.lv_items.Columns.Add("Unit Price", 80)
        Me.lv_items.Columns.Add("Line Total", 80)
        Me.lv_items.Columns.Add("Tax %", 50)
        Me.lv_items.Columns.Add("Discount", 80)
        Me.lv_items.Columns.Add("Note", 150)
        Me.lv_payments.View = System.Windows.Forms.View.Details
        Me.lv_payments.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lv_payments.Height = 110
        Me.lv_payments.Columns.Add("Payment", 200)
        Me.lv_payments.Columns.Add("Amount", 100)
        Me.lv_totals.View = System.Windows.Forms.View.Details
        Me.lv_totals.Dock = System.Windows.Forms.DockStyle.Top
        Me.lv_totals.Height = 170
        Me.lv_totals.Columns.Add("Transaction", 200)
        Me.lv_totals.Columns.Add("", 250)
        Me.ClientSize = New System.Drawing.Size(820, 600)
        Me.Controls.Add(Me.lv_items)
        Me.Controls.Add(Me.lv_payments)
        Me.Controls.Add(Me.lv_totals)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "trans_detail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Transaction Detail"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btn_custom As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_reprint As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_close As System.Windows.Forms.ToolStripButton
    Friend WithEvents lv_items As System.Windows.Forms.ListView
    Friend WithEvents lv_payments As System.Windows.Forms.ListView
    Friend WithEvents lv_totals As System.Windows.Forms.ListView
End Class
