' Returns the description of the combo a product belongs to, preferring a description already set
' on the label data over a database lookup.
Imports Brivorio.Database

Namespace Etiquette.InfoTypes
Public Class DescriptionCombo
    Inherits Info

    Public Overrides ReadOnly Property Name As String = "COMBO_DESCRIPTION"

    Public Overrides Function GetDisplayText() As String
        Return DisplayName
    End Function

    Public Overrides Function GetText(info As EtiquetteInfo) As String
        If info.DescriptionCombo IsNot Nothing Then
            Return info.DescriptionCombo
        End If

        Using Context.OpenBrivorioDB(False)
            Dim produit = info.GetProduit()
            ' A product with no combo link raises a load error, so the label fails instead of
            ' printing blank text.
            If Not produit.FK_MixMatchID.HasValue Then
                Throw New EtiquetteInfoLoadException("Le produit donné ne fait pas partie d'un combo")
            End If
            Return MixMatch.GetByMixMatchID(produit.FK_MixMatchID.Value).Description
        End Using
    End Function

    Public Overrides ReadOnly Property DisplayName As String = "Description Combo"
End Class
End Namespace
