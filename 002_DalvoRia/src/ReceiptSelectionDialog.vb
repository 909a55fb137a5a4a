''' <summary>
''' Asks which receipt the customer wants, among the types the receipt_type setting allows (codes as
''' receipt_type_selector: 0 slip, 1 A4, 2 slip and A4, 3 slip and email, 4 A4 and email, 5 all).
''' One allowed type with no "No Receipt" option is returned without asking.
''' </summary>
Public Class ReceiptSelectionDialog
    Public Enum ReceiptType
        Receipt_Slip
        Receipt_A4
        Receipt_Email
        No_Receipt
        Invalid_Type
    End Enum

    Public AllowNoReceipt As Boolean
    Public EmailDisable As Boolean
    Dim choice As ReceiptType = ReceiptType.No_Receipt

    Public ReadOnly Property EmailAddress() As String
        Get
            Return txt_email.Text.Trim
        End Get
    End Property

    ''' <summary>
    ''' Called from the payment screen's worker thread, so the dialog shows itself on its owner's
    ''' thread.
    ''' </summary>
    Public Function ShowReceiptDialog(ByVal ReceiptTypeCode As Integer) As ReceiptType
        If Owner IsNot Nothing AndAlso Owner.InvokeRequired Then
            Return CType(Owner.Invoke(New Func(Of Integer, ReceiptType)(AddressOf ShowReceiptDialog), ReceiptTypeCode), ReceiptType)
        End If

        Dim slip As Boolean = ReceiptTypeCode = 0 Or ReceiptTypeCode = 2 Or ReceiptTypeCode = 3 Or ReceiptTypeCode = 5
        Dim a4 As Boolean = ReceiptTypeCode >= 1 And ReceiptTypeCode <= 5 And ReceiptTypeCode <> 3
        Dim email As Boolean = ReceiptTypeCode >= 3 And ReceiptTypeCode <= 5 And Not EmailDisable
        If ReceiptTypeCode < 0 Or ReceiptTypeCode > 5 Then Return ReceiptType.Invalid_Type

        If Not AllowNoReceipt And Not email Then
            If slip And Not a4 Then Return ReceiptType.Receipt_Slip
            If a4 And Not slip Then Return ReceiptType.Receipt_A4
        End If

        btn_slip.Enabled = slip
        btn_a4.Enabled = a4
        btn_email.Enabled = email
        txt_email.Enabled = email
        btn_none.Enabled = AllowNoReceipt
        ShowDialog()
        Return choice
    End Function

    Private Sub btn_slip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_slip.Click
        choice = ReceiptType.Receipt_Slip
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btn_a4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_a4.Click
        choice = ReceiptType.Receipt_A4
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btn_email_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_email.Click
        If Not EmailAddress.Contains("@") Then
            MsgBox("Please enter the customer's email address.", MsgBoxStyle.Information)
            txt_email.Focus()
            Exit Sub
        End If
        choice = ReceiptType.Receipt_Email
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btn_none_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_none.Click
        choice = ReceiptType.No_Receipt
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
