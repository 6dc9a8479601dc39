' Prints the product's package-price quantity as plain text, read inside a database scope. The
' preview is a fixed "0".
Imports Brivorio.Database

Namespace Etiquette.InfoTypes

    Public Class QtePrixPaquet : Inherits Info

#Region "Declarations"

        Private _Name As String = "QTEPRIXPAQUET"
        Private _DisplayName As String = "Quantitée Prix Paquet"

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

#End Region
        Public Overrides Function GetDisplayText() As String
            Return 0.ToString()
        End Function
        Public Overrides Function GetText(ByVal info As EtiquetteInfo) As String
            Using Context.OpenBrivorioDB(False)
                Dim produit = info.GetProduit()
                ' A product with no discount fails the field with EtiquetteInfoLoadException
                ' instead of printing its quantity.
                If Not produit.HasRabais() Then Throw New EtiquetteInfoLoadException("Le produit n'a pas de rabais")

                Return produit.QtePrixPaquet.ToString()
            End Using
        End Function
    End Class

End Namespace
