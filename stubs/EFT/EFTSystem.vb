' Stands in for the link to the chip & PIN card terminal (EFTSystem): there is no card terminal
' here. It reads eft_settings from settings.mdb, approves every sale it is asked for and raises the
' CUSTOMER RECEIPT and MERCHANT RECEIPT texts built from that sale. Only a test sets NextResult
' (DECLINED, DECLINED_CAPTURE, CANCELLED), Offline (no terminal) or ReceiptFault (no receipts).
Imports System.Data.OleDb

Public Class EFTSystem
    Public Event PrintReceipt(ByVal ReceiptText As String)
    Public Event EFTReceiptError(ByVal ErrorText As String)
    Friend ErrorText As String = ""
    Friend TransResult As String = ""
    Public Shared NextResult As String = Nothing
    Public Shared Offline As Boolean = False
    Public Shared ReceiptFault As String = Nothing
    Dim eft As DataRow

    Public Function Initialise() As Boolean
        Try
            Dim ds As New DataSet
            Dim con As New OleDbConnection("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & terminal_screen.path & "\Database\settings.mdb")
            Dim da As New OleDbDataAdapter("SELECT * FROM eft_settings", con)
            da.Fill(ds, "eft_settings")
            eft = ds.Tables("eft_settings").Rows(0)
            Return True
        Catch ex As Exception
            ErrorText = "Unable to read the chip & PIN settings!" & vbCrLf & ex.Message
            Return False
        End Try
    End Function

    Public Function CheckStatus() As String
        If Offline Or eft Is Nothing Then
            ErrorText = "No response from the chip & PIN terminal."
            Return "ERROR"
        End If
        Return "READY"
    End Function

    ''' <summary>
    ''' Amount includes any cashback and surcharge; a negative amount is a refund. True once a result
    ''' is in TransResult, False (with ErrorText) when the terminal cannot be reached.
    ''' </summary>
    Public Function PerformSale(ByVal TransactionID As Integer, ByVal Amount As Decimal, ByVal CashBack As Decimal, ByVal CardNotPresent As Boolean) As Boolean
        If eft Is Nothing Then Initialise()
        If CheckStatus() = "ERROR" Then Return False
        System.Threading.Thread.Sleep(300)
        TransResult = If(NextResult, "ACCEPTED")
        NextResult = Nothing
        If ReceiptFault IsNot Nothing Then
            RaiseEvent EFTReceiptError(ReceiptFault)
            ReceiptFault = Nothing
            Return True
        End If
        RaiseEvent PrintReceipt(MakeReceipt("CUSTOMER RECEIPT", TransactionID, Amount, CashBack, CardNotPresent))
        RaiseEvent PrintReceipt(MakeReceipt("MERCHANT RECEIPT", TransactionID, Amount, CashBack, CardNotPresent))
        Return True
    End Function

    Private Function MakeReceipt(ByVal Heading As String, ByVal TransactionID As Integer, ByVal Amount As Decimal, ByVal CashBack As Decimal, ByVal CardNotPresent As Boolean) As String
        Dim r As New System.Text.StringBuilder
        r.AppendLine(Heading)
        r.AppendLine("TERMINAL " & eft("terminal_ip") & ":" & eft("terminal_port"))
        r.AppendLine(Format(Now, "dd/MM/yyyy HH:mm:ss") & "  REF " & TransactionID)
        r.AppendLine(If(Amount < 0, "REFUND", "SALE") & "  " & String.Format("{0:c}", Math.Abs(Amount) - CashBack))
        If CashBack <> 0 Then r.AppendLine("CASHBACK  " & String.Format("{0:c}", CashBack))
        r.AppendLine("TOTAL  " & String.Format("{0:c}", Math.Abs(Amount)))
        r.AppendLine(If(CardNotPresent, "CARDHOLDER NOT PRESENT", "PIN VERIFIED"))
        r.AppendLine(If(TransResult = "ACCEPTED", "AUTHORISED", TransResult))
        If Heading = "CUSTOMER RECEIPT" Then r.AppendLine("PLEASE KEEP THIS RECEIPT") Else r.AppendLine("MERCHANT COPY")
        Return r.ToString
    End Function
End Class
