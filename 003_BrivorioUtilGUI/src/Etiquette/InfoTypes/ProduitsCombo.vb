Imports Brivorio.Database
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes
    ''' <summary>
    ''' Names of the products in the same mix-and-match group as the label's product.
    ''' </summary>
    Public Class ProduitsCombo
        Inherits Info

        Public Overrides ReadOnly Property Name As String = "COMBO_PRODUITS"
        Public Overrides ReadOnly Property DisplayName As String = "Produits Combo"

        Public ReadOnly Property Language As New LanguageConfig

        Public Sub New()
            Config.Add(Language)
        End Sub

        Public Overrides Function GetDisplayText() As String
            Return DisplayName
        End Function

        Public Overrides Function GetText(info As EtiquetteInfo) As String
            ' The database context stays open for the whole method. The product and the list of
            ' products are both read inside it.
            Using Context.OpenBrivorioDB(False)
                Dim mixMatchID = info.GetProduit().FK_MixMatchID
                ' A product outside any mix-and-match group cannot fill this field, so the label
                ' load fails with this message instead of printing an empty text.
                If Not mixMatchID.HasValue Then
                    Throw New EtiquetteInfoLoadException("Le produit donné ne fait pas partie d'un combo")
                End If
                ' The label's own product shares the ID, so it appears in the list too. ToList
                ' reads the rows while the context is still open. No order is applied, so the
                ' names come in the order the table returns them, joined as "A, B, C".
                Dim produits = Produit.Table.Where(Function(p) p.FK_MixMatchID = mixMatchID.Value).ToList()
                Return String.Join(", ", produits.Select(Function(p) p.Nom(Language.Value)))
            End Using
        End Function
    End Class
End Namespace
