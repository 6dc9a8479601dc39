' Prints the product's package-price discount through the configurable PriceFormat. The single
' setting is registered in Config by the constructor.
Imports Brivorio.Database
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes

    Public Class RabaisPrixPaquet : Inherits Info

#Region "Declarations"

        Private _Name As String = "RABAIS_PRIXPAQUET"
        Private _DisplayName As String = "Rabais Prix Paquet"
        Private _PriceFormat As New PriceFormatConfig()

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

#End Region
        Public Sub New()
            Me.Config.Add(PriceFormat)
        End Sub
        Public Overrides Function GetDisplayText() As String
            ' The preview is zero formatted with two fixed decimals and does not go through
            ' PriceFormat.
            Return 0R.ToString("F2")
        End Function
        Public Overrides Function GetText(ByVal info As EtiquetteInfo) As String
            Using Context.OpenBrivorioDB(False)
                Dim produit = info.GetProduit()
                ' A zero discount yields an empty string, so no "0" price is printed.
                If produit.RabaisPrixPaquet = 0 Then Return String.Empty
                ' The discount is converted to Decimal because GetPriceString takes a Decimal.
                Return PriceFormat.GetPriceString(CDec(produit.RabaisPrixPaquet))
            End Using
        End Function
    End Class

End Namespace
