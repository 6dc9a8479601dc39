' Prints the name of the product's measure, read inside a database scope. By default it prints
' only for products sold by weight.
Imports Brivorio.Database
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes

    Public Class Unite : Inherits Info

#Region "Declarations"

        Private _Name As String = "UNITE"
        Private _DisplayName As String = "Unité"

        Private _ShowOnlyIfAuPoids As New BooleanConfig("showonlyifaupoids", "Seulement si produit au poids", True)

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
        Public ReadOnly Property ShowOnlyIfAuPoids As BooleanConfig
            Get
                Return _ShowOnlyIfAuPoids
            End Get
        End Property

#End Region
        Public Sub New()
            Me.Config.Add(ShowOnlyIfAuPoids)
        End Sub
        Public Overrides Function GetDisplayText() As String
            ' The preview shows the kilogram symbol, but GetText returns the measure's Nom, so the
            ' preview and printed text can differ.
            Return Brivorio.Database.Unit.Kilograms.Symbol
        End Function
        Public Overrides Function GetText(ByVal info As EtiquetteInfo) As String
            Using Context.OpenBrivorioDB(False)
                Dim produit = info.GetProduit()
                ' ShowOnlyIfAuPoids defaults to True, so products not sold by weight get an empty
                ' string unless the setting is turned off.
                If ShowOnlyIfAuPoids.Value AndAlso Not produit.AuPoids Then Return String.Empty
                Return produit.Mesure.Nom
            End Using
        End Function
    End Class

End Namespace
