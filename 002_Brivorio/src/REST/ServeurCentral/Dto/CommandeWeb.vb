' Holds the totals, status and delivery fields of a web order; DtoConversion fills it from the
' database order and copies it back.
Namespace REST.ServeurCentral.Dto
Public Class CommandeWeb

    ''' <summary>
    ''' Filled from the entity's NumeroTrans by ToDto and written back to it by FromDto.
    ''' </summary>
    Property Numero As String
    Property QteTot As Double
    Property MontantTot As Double
    Property FraisPreparation As Double
    Property FraisLivraison As Double
    Property ConsigneTot As Double
    Property TaxesTot As Double
    Property Statut As Integer
    Property Type As Integer
    Property PoidsTot As Double?
    Property BoiteTot As Double?
    Property CueilletteMagasin As Boolean
    Property Commentaire As String
    Property MessageLivreur As String
    Property Pourboire As Decimal
    Property ChargerCompte As Integer

End Class
End Namespace
