Namespace Extensions.LogicielComptable
''' <summary> An accounting package plug-in, given the store's account numbers and the period to export. </summary>
Public MustInherit Class LogicielComptable : Inherits ExtensionBase
    ''' <summary>
    ''' Ledger account numbers, one per kind of entry; held as strings, so any leading zeros
    ''' survive.
    ''' </summary>
    Public Property NumPart As String
    Public Property NumCaisse As String
    Public Property NumComm As String
    Public Property NumCompteFourn As String
    Public Property NumTransport As String
    Public Property NumTPS As String
    Public Property NumTVQ As String
    Public Property NumEscompte As String
    Public Property NumConsigne As String
    Public Property NumVente As String
    Public Property NumTPSaPayer As String
    Public Property NumTVQaPayer As String
    Public Property NumPourboire As String
    Public Property NumArgentComptant As String
    Public Property NumDons As String
    Public Property NumConsigneActif As String
    Public Property NomCommerce As String
    ''' <summary>
    ''' Bounds of the period to export; as DateTime, they carry a time of day.
    ''' </summary>
    Public Property StartDate As DateTime
    Public Property EndDate As DateTime
End Class
End Namespace
