' Lists the label sections a user can pick, each keyed by a string built from an application ID
' taken from the database. The suffix "1" or "2" tells apart two sections of the same application,
' while BalanceEtq uses the bare ID.
Namespace Etiquette
    Public Class EtiquetteSection
        Public Shared ReadOnly Property BalanceEtq As String = Database.Application.BalanceEtiqueteuse.ID
        Public Shared ReadOnly Property ImprEtiqProduit As String = Database.Application.ImpressionEtiquettes.ID & "1"
        Public Shared ReadOnly Property ImprEtiqCombo As String = Database.Application.ImpressionEtiquettes.ID & "2"
        Public Shared ReadOnly Property GestInvReception As String = Database.Application.GestionInventaire.ID & "1"
        Public Shared ReadOnly Property RecettePlat As String = Database.Application.RecetteCuisine.ID & "1"
        Public Shared ReadOnly Property RecetteVrac As String = Database.Application.RecetteCuisine.ID & "2"

        ''' <summary>
        ''' Yields the six entries lazily in display order, which is not declaration order: the
        ''' inventory reception section comes last.
        ''' </summary>
        Public Shared Iterator Function GetListItems() As IEnumerable(Of ListItem(Of String))
            Yield New ListItem(Of String)("Balance Étiqueteuse", BalanceEtq)
            Yield New ListItem(Of String)("Impression d'Étiquettes - Produit", ImprEtiqProduit)
            Yield New ListItem(Of String)("Impression d'Étiquettes - Combo", ImprEtiqCombo)
            Yield New ListItem(Of String)("Recette Cuisine - Plat", RecettePlat)
            Yield New ListItem(Of String)("Recette Cuisine - Vrac", RecetteVrac)
            Yield New ListItem(Of String)("Gestion d'Inventaire - Réception", GestInvReception)
        End Function
    End Class
End Namespace
