' Describe a delivery's detail as the server sends it. LivraisonDetail bundles the customer, fees
' and status with arrays of box and line DTOs, all filled by ToLivraisonDetail. LivraisonBouton
' pairs a button's product and mode with a sample line of the same item type.
Namespace REST.ServeurCentral.Dto
Public Class CommandeWebDetailBoite
    Public Property ID As String
    Public Property Type As Integer
    Public Property Poids As Double?
    Public Property Hauteur As Double?
    Public Property Largeur As Double?
    Public Property Longueur As Double?
End Class

Public Class CommandeWebItem

    Property ID As Guid
    Property Numero As String
    Property Statut As Byte
    Property Nom As String
    Property Prix As Decimal
    Property AuPoids As Boolean
    Property Format As String
    Property FormatPrix As String
    Property FormatVente As String
    Property Qte As Decimal
    Property QteC As Decimal
    Property QteE As Decimal
    Property TpsApplicable As Boolean
    Property TvqApplicable As Boolean
    Property TaxesP As Decimal
    Property TaxesF As Decimal
    Property Consigne As Decimal
    Property FacteurConv As Double

End Class

Public Class LivraisonBouton

    Property Nom As String
    Property ProduitID As Guid
    Property Mode As Integer
    ''' <summary>
    ''' Built by the LivraisonBouton conversion from the product and mode, so its ID is always
    ''' Guid.Empty.
    ''' </summary>
    Property Item As CommandeWebItem

End Class

Public Class LivraisonDetail
    ''' <summary>
    ''' Statut takes one of these three values, or stays Nothing when the order has no current
    ''' delivery.
    ''' </summary>
    Public Const STATUT_ENCOURS As String = "encours"
    Public Const STATUT_LIVREE As String = "livree"
    Public Const STATUT_ANNULEE As String = "annulee"

    Public Property ID As String
    Public Property Adresse As String
    Public Property Apt As String
    Public Property Nom As String
    Public Property Telephone As String
    Public Property MessageAuLivreur As String
    Public Property MessageDuLivreur As String
    Public Property Statut As String
    Public Property FraisPreparation As Decimal
    Public Property FraisLivraison As Decimal
    ''' <summary>
    ''' True when the order's ChargerCompte is nonzero.
    ''' </summary>
    Public Property FactureEditable As Boolean
    Public Property Boites As CommandeWebDetailBoite()
    Public Property Items As CommandeWebItem()
End Class

End Namespace
