' Looks up the product's ingredient record and returns its advice text in the configured language,
' French or English; the text that needs no label data is the display name.
Imports Brivorio.Database
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes
Public Class Conseils
    Inherits Info

    Public Overrides ReadOnly Property Name As String = "CONSEILS"
    Public Overrides ReadOnly Property DisplayName As String = "Conseils"

    Private ReadOnly Property Language As LanguageConfig = New LanguageConfig()

    Public Sub New()
        Config.Add(Me.Language)
    End Sub

    Public Overrides Function GetDisplayText() As String
        Return DisplayName
    End Function

    Public Overrides Function GetText(info As EtiquetteInfo) As String
        Using Context.OpenBrivorioDB(False)
            ' A product without an ingredient record raises a load error rather than yielding
            ' blank text, so the label fails instead of printing empty advice.
            Dim ingr = Database.Ingredients.GetByProduitID(info.ProduitID)
            If ingr Is Nothing Then
                Throw New EtiquetteInfoLoadException("Le produit donné n'a pas d'ingrédients spécifiés")
            End If
            Select Case Me.Language.Value
                Case Configuration.Language.FR
                    Return ingr.Conseils
                Case Configuration.Language.EN
                    Return ingr.Tips
                ' Any language other than FR or EN yields Nothing.
                Case Else
                    Return Nothing
            End Select
        End Using
    End Function
End Class
End Namespace
