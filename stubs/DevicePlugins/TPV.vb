' Stand-in payment terminal plug-in: no terminal nor card network can be had here. It approves what it
' is asked, as if a debit card were presented, and totals its batch.

''' <summary>
''' Approves each transaction it is asked for and keeps it in the open batch; CloseBatch totals the
''' batch and opens the next one. Its terminal number is its "TerminalID" setting.
''' </summary>
Public Class StandInTPV : Inherits TPV
    Private ReadOnly batch As New List(Of Transaction)
    Private ReadOnly random As New Random()
    Private batchNumber As Integer = 1
    Private sequence As Integer
    Private terminalID As String

    Public Overrides Function GetConfigInfo() As IEnumerable(Of ConfigInfoEntry)
        Return {New ConfigInfoEntry With {.Name = "TerminalID", .DisplayName = "Terminal", .Description = "The terminal's number", .DefaultValue = "00000001"}}
    End Function

    Public Overrides Sub Init()
        terminalID = Data.Get(Of String)("TerminalID", GetConfigInfo().First().DefaultValue)
    End Sub

    Public Overrides Sub Close()
    End Sub

    Public Overrides Function Transaction(type As TransactionType, amount As Decimal, Optional cashback As Decimal = 0) As Transaction
        sequence += 1
        ' The masked account number is fixed and the authorization number is a random six-digit
        ' draw, where a real terminal reports the number of the card presented and the approval
        ' its network gives.
        Dim t As New Transaction With {.Type = type, .DateAndTime = DateTime.Now, .TotalAmount = amount, .CashbackAmount = cashback,
            .NeedsSignature = If(type = TransactionType.Refund, NeedsSignatureFrom.Merchant, NeedsSignatureFrom.None),
            .CustomerCardType = CardType.Debit, .CustomerAccountNumber = "************0000", .TerminalID = terminalID,
            .TransactionSequenceNum = sequence.ToString("D6"), .BatchNumber = batchNumber.ToString("D3"),
            .ReferenceNumber = batchNumber.ToString("D3") & sequence.ToString("D6"), .AuthorizationNumber = random.Next(1000000).ToString("D6")}
        t.CustomerReceipt = Receipt(t, "CLIENT")
        t.MerchantReceipt = Receipt(t, "COMMERCANT")
        batch.Add(t)
        Return t
    End Function

    Private Shared Function Receipt(t As Transaction, copy As String) As String
        Return String.Join(vbCrLf, copy, String.Format("{0} {1:0.00} $", t.Type, t.TotalAmount + t.CashbackAmount),
                           t.CustomerCardType.ToString() & " " & t.CustomerAccountNumber, "AUT " & t.AuthorizationNumber & "  REF " & t.ReferenceNumber,
                           t.DateAndTime.ToString("yyyy-MM-dd HH:mm:ss"), "APPROUVEE")
    End Function

    Public Overrides Function CloseBatch() As Lot
        Dim ofType = Function(type As TransactionType) batch.Where(Function(t) t.Type = type).ToList()
        Dim sales = ofType(TransactionType.Sale), refunds = ofType(TransactionType.Refund), voids = ofType(TransactionType.Void)
        Dim lot As New Lot With {.DateAndTime = DateTime.Now, .Number = batchNumber.ToString("D3"), .TerminalID = terminalID, .EnBalance = True,
            .TypeCarte = CardType.Debit, .TotalCount = batch.Count,
            .SaleCount = sales.Count, .SaleAmount = sales.Sum(Function(t) t.TotalAmount), .CashbackAmount = sales.Sum(Function(t) t.CashbackAmount),
            .RefundCount = refunds.Count, .RefundAmount = refunds.Sum(Function(t) t.TotalAmount),
            .VoidCount = voids.Count, .VoidAmount = voids.Sum(Function(t) t.TotalAmount)}
        lot.TotalAmount = lot.SaleAmount - lot.RefundAmount - lot.VoidAmount
        batch.Clear()
        batchNumber += 1
        Return lot
    End Function
End Class
