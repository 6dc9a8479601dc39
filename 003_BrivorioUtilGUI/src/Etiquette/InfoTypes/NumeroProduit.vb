' Prints a product number whose kind is chosen by the NumeroProduitTypeConfig setting. Inside a
' database scope, GetText hands GetNumero the product, that kind and the label's Caisse value.
Namespace Etiquette.InfoTypes
    Public Class NumeroProduit
        Inherits Info

        Dim _Name As String = "NUMERO_PRODUIT"
        Dim _DisplayName As String = "Numéro de produit"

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

        Public ReadOnly Property NumeroType As New NumeroProduitTypeConfig
        Public Sub New()
            Config.Add(NumeroType)
        End Sub

        Public Overrides Function GetDisplayText() As String
            ' The preview is the same fixed digit string whatever NumeroType holds.
            Return "012345678901"
        End Function

        Public Overrides Function GetText(info As EtiquetteInfo) As String
            Using Database.Context.OpenBrivorioDB()
                Return GetNumero(info.GetProduit(), NumeroType.Value, info.Caisse)
            End Using
        End Function
    End Class
End Namespace
