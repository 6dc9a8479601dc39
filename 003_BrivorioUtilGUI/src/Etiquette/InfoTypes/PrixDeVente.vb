' Builds the sale-price text for a label field. GetText loads the product from the label info
' inside a database scope. When FailIfBadType is set, it rejects a product whose BPT flag does not
' match the chosen price type. It then fills a PrixDeVenteConfig and resolves the by-weight mode
' into a unit and quantity, and formats the product's price with PriceFormat. The constructor
' registers all five settings in Config and links the Unit control's enabled state to the AuPoids
' choice.
Imports Brivorio.Database
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes

    Public Class PrixDeVente : Inherits Info

#Region "Declarations"

        Private _Name As String = "PRIX_VENTE"
        Private _DisplayName As String = "Prix de vente"

        Private _PriceFormat As New PriceFormatConfig()
        Private _PrixDeVenteType As New Config.PrixDeVenteType()
        Private _FailIfBadType As New BooleanConfig("failifbadtype", "Échouer si mauvais type", False)
        Private _AuPoids As New PrixAuPoids()
        Private _Unit As New UnitTreeConfig()

        Public Overrides ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property
        Public Overrides ReadOnly Property DisplayName As String
            Get
                Return _DisplayName
            End Get
        End Property
        Public ReadOnly Property PriceFormat As PriceFormatConfig
            Get
                Return _PriceFormat
            End Get
        End Property
        Public ReadOnly Property PrixDeVenteType As Config.PrixDeVenteType
            Get
                Return _PrixDeVenteType
            End Get
        End Property
        Public ReadOnly Property FailIfBadType As BooleanConfig
            Get
                Return _FailIfBadType
            End Get
        End Property
        Public ReadOnly Property AuPoids As PrixAuPoids
            Get
                Return _AuPoids
            End Get
        End Property
        Public ReadOnly Property Unit As UnitTreeConfig
            Get
                Return _Unit
            End Get
        End Property
#End Region
        Public Sub New()
            Me.Config.Add(PriceFormat)
            Me.Config.Add(PrixDeVenteType)
            Me.Config.Add(FailIfBadType)
            Me.Config.Add(AuPoids)
            Me.Config.Add(Unit)

            ' Unit.Value is read only when the resolved mode is Oui, so the picker is disabled
            ' just for Non; SiAuPoids keeps it enabled because it can resolve to Oui.
            AddHandler AuPoids.ValueChanged, Sub() Unit.Control.Enabled = AuPoids.Value <> PrixAuPoidsType.Non
        End Sub
        Public Overrides Function GetDisplayText() As String
            ' The preview needs no product: it formats zero so the layout shows the configured
            ' price format.
            Return PriceFormat.GetPriceString(0D)
        End Function
        Public Overrides Function GetText(ByVal info As EtiquetteInfo) As String
            Using Context.OpenBrivorioDB(False)
                Dim produit = info.GetProduit()
                ' With FailIfBadType off, a BPT/regular mismatch is not rejected and the price is
                ' computed with the configured type anyway.
                If FailIfBadType.Value Then
                    If produit.BPT AndAlso PrixDeVenteType.Value = Brivorio.Database.PrixDeVenteType.Regulier Then _
                        Throw New EtiquetteInfoLoadException("Un produit en régulier est requis pour afficher un prix de vente régulier")
                    If Not produit.BPT AndAlso PrixDeVenteType.Value = Brivorio.Database.PrixDeVenteType.BPT Then _
                        Throw New EtiquetteInfoLoadException("Un produit en BPT est requis pour afficher un prix de vente BPT")
                End If

                Dim prixConfig As New PrixDeVenteConfig With {
                    .Type = PrixDeVenteType.Value,
                    .Caisse = info.Caisse,
                    .Round = True
                }

                ' SiAuPoids is resolved per product: a product sold by weight becomes Oui, and any
                ' other product becomes Non.
                Dim prixAuPoids = AuPoids.Value
                If prixAuPoids = PrixAuPoidsType.SiAuPoids Then _
                    prixAuPoids = If(produit.AuPoids, PrixAuPoidsType.Oui, PrixAuPoidsType.Non)

                Dim produitUnit = Brivorio.Database.Unit.GetUnit(produit.Mesure.Nom)
                Select Case prixAuPoids
                    Case PrixAuPoidsType.Non
                        ' Non on a product sold by weight prices the actual item, so the label
                        ' weight becomes a quantity in kilograms (for example, 0.75 kg gives
                        ' Quantity 0.75). Non on another product leaves Unit and Quantity as the
                        ' initializer set them.
                        If produit.AuPoids Then
                            If Not info.Weight.HasValue Then Throw New EtiquetteInfoLoadException("Un poids est requis pour afficher un prix de vente pour un produit au poids")
                            prixConfig.Unit = Brivorio.Database.Unit.Kilograms
                            prixConfig.Quantity = info.Weight.Value
                        End If
                    Case PrixAuPoidsType.Oui
                        ' Oui prices per unit in the configured unit, or in the product's own unit
                        ' when none is configured.
                        prixConfig.Unit = If(Unit.Value, produitUnit)
                End Select

                ' If the chosen unit's Type differs from the product unit's Type, Nothing is
                ' returned instead of a price.
                If NullableUtil.IsNotNull(prixConfig.Unit) AndAlso produitUnit.Type <> prixConfig.Unit.Type Then Return Nothing

                Return PriceFormat.GetPriceString(produit.GetPrixDeVente(prixConfig))
            End Using
        End Function
    End Class

End Namespace
