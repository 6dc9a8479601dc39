Imports Brivorio.Extensions.Hardware

Namespace Util
    ''' <summary>
    ''' Helpers for storing the payment terminal's batches and transactions (TPVSQL).
    ''' </summary>
    Public Module Tools
        ''' <summary>
        ''' A plain-text report of a batch, for a terminal that sends none.
        ''' </summary>
        Public Function buildBatchReport(lot As Lot) As String
            Return String.Join(vbCrLf,
                $"Lot {lot.Number}  Terminal {lot.TerminalID}",
                lot.DateAndTime.ToString("yyyy-MM-dd HH:mm:ss"),
                $"Ventes: {lot.SaleCount}  {lot.SaleAmount:0.00} $",
                $"Remboursements: {lot.RefundCount}  {lot.RefundAmount:0.00} $",
                $"Annulations: {lot.VoidCount}  {lot.VoidAmount:0.00} $",
                $"Remises en argent: {lot.CashbackAmount:0.00} $",
                $"Total: {lot.TotalCount}  {lot.TotalAmount:0.00} $",
                If(lot.EnBalance, "Lot en balance.", "Lot pas en balance."))
        End Function

        ''' <summary>
        ''' The type code stored with a transaction, the same codes as the batch totals: 1 sale, 5 refund, 6 void.
        ''' </summary>
        Public Function TransactionTypeToSQL(type As TransactionType) As String
            Select Case type
                Case TransactionType.Sale : Return "1"
                Case TransactionType.Refund : Return "5"
                Case TransactionType.Void : Return "6"
            End Select
            Return Nothing
        End Function
    End Module
End Namespace
