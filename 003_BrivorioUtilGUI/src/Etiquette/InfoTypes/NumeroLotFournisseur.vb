' Prints the supplier lot number carried on the EtiquetteInfo itself, without touching the
' database.
Namespace Etiquette.InfoTypes
    Public Class NumeroLotFournisseur
        Inherits Info

        Dim _Name As String = "NUMERO_LOT_FOURNISSEUR"
        Dim _DisplayName As String = "Numéro Lot Fournisseur"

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

        Public Overrides Function GetDisplayText() As String
            Return DisplayName
        End Function

        Public Overrides Function GetText(info As EtiquetteInfo) As String
            ' Only Nothing is rejected here, and it stops label loading with
            ' EtiquetteInfoLoadException. An empty string passes through and prints blank.
            If info.NumeroLot Is Nothing Then
                Throw New EtiquetteInfoLoadException("Aucune numéro de lot spécifié")
            End If

            Return info.NumeroLot
        End Function
    End Class
End Namespace
