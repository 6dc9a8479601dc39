' Prints the product name in the language picked by its LanguageConfig setting, reading it from
' the product inside a database scope. The preview label switches between French and English to
' match.
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes
    Public Class NomProduit
        Inherits Info

        Dim _Name As String = "NOM_PRODUIT"
        Dim _DisplayName As String = "Nom du produit"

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

        Public ReadOnly Property Language As New LanguageConfig
        Public Sub New()
            Config.Add(Language)
        End Sub

        Public Overrides Function GetDisplayText() As String
            Select Case Language.Value
                Case Configuration.Language.FR
                    Return "Nom du produit"
                Case Configuration.Language.EN
                    Return "Product Name"
                ' Any language other than FR or EN previews as Nothing.
                Case Else
                    Return Nothing
            End Select
        End Function

        Public Overrides Function GetText(info As EtiquetteInfo) As String
            Using Database.Context.OpenBrivorioDB()
                ' Nom takes the configured language, so the same product prints differently
                ' depending on this field's setting.
                Return info.GetProduit().Nom(Language.Value)
            End Using
        End Function
    End Class
End Namespace
