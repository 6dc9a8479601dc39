' Outputs only the provenance carried on the label info, with no settings and no database lookup.
' It throws EtiquetteInfoLoadException when that value is Nothing, whereas Provenance falls back
' to the product's supplier data. The preview shows the display name.
Namespace Etiquette.InfoTypes

    Public Class ProvenanceFournisseur : Inherits Info

#Region "Declarations"

        Private _Name As String = "PROVENANCE_FOURNISSEUR"
        Private _DisplayName As String = "Provenance Fournisseur"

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
            Return DisplayName
        End Function
        Public Overrides Function GetText(ByVal info As EtiquetteInfo) As String
            If info.Provenance Is Nothing Then Throw New EtiquetteInfoLoadException("Aucune provenance spécifiée")
            Return info.Provenance
        End Function
    End Class

End Namespace
