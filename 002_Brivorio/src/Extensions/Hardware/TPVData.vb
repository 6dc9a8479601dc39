Namespace Extensions.Hardware
''' <summary> A product as the labelling scale knows it. Prix is per kilogram when AuPoids. </summary>
Public Class Produit
    Public Property Numero As String
    Public Property Nom As String
    Public Property Prix As Decimal
    Public Property AuPoids As Boolean
    Public Property JoursMeilleurAvant As Integer
    Public Property Ingredients As String
End Class

Public Enum CardType
    Debit
    Visa
    MasterCard
    Amex
End Enum

Public Enum TransactionType
    Sale
    Refund
    Void
End Enum

Public Enum TransactionStatus
    Approved
    Declined
End Enum

Public Enum NeedsSignatureFrom
    None = 0
    Merchant = 1
    Customer = 2
    Both = 3
End Enum

''' <summary> A payment terminal transaction. Amounts are in dollars. </summary>
Public Class Transaction
    Public Property Type As TransactionType
    Public Property DateAndTime As DateTime
    Public Property TotalAmount As Decimal
    Public Property CashbackAmount As Decimal
    Public Property NeedsSignature As NeedsSignatureFrom
    Public Property CustomerCardType As CardType
    Public Property CustomerAccountNumber As String
    Public Property TransactionSequenceNum As String
    Public Property TerminalID As String
    Public Property ReferenceNumber As String
    Public Property AuthorizationNumber As String
    Public Property CustomerReceipt As String
    Public Property MerchantReceipt As String
    Public Property BatchNumber As String
End Class

''' <summary>
''' The totals of a batch of the payment terminal, for all its cards or for the one card type TypeCarte.
''' </summary>
Public Class Lot
    Public Property DateAndTime As DateTime
    Public Property Number As String
    Public Property TerminalID As String
    Public Property EnBalance As Boolean
    Public Property BatchReport As String
    Public Property TypeCarte As CardType
    Public Property TotalCount As Integer
    Public Property TotalAmount As Decimal
    Public Property SaleCount As Integer
    Public Property SaleAmount As Decimal
    Public Property RefundCount As Integer
    Public Property RefundAmount As Decimal
    Public Property VoidCount As Integer
    Public Property VoidAmount As Decimal
    Public Property CashbackAmount As Decimal
End Class
End Namespace
