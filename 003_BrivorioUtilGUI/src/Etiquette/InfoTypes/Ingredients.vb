' Supplies a label's ingredient list. GetText opens a database scope, loads the ingredient record
' for the label's product ID, and returns its French or English text according to the Language
' setting. The file also holds private name-cleaning helpers built on sequential string
' replacement.
Imports System.ComponentModel
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes
    Public Class Ingredients
        Inherits Info

        Dim _Name As String = "INGREDIENTS"
        Dim _DisplayName As String = "Ingrédients"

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

        Private ReadOnly Property Language As New LanguageConfig()

        Public Sub New()
            Config.Add(Language)
        End Sub

        Public Overrides Function GetDisplayText() As String
            Return DisplayName
        End Function

        Public Overrides Function GetText(info As EtiquetteInfo) As String
            Using Database.Context.OpenBrivorioDB()
                Dim ingredient = Database.Ingredients.GetByProduitID(info.ProduitID)

                ' A product without an ingredient record stops label loading with
                ' EtiquetteInfoLoadException.
                If ingredient Is Nothing Then
                    Throw New EtiquetteInfoLoadException("Le produit donné n'a pas d'ingrédients spécifiés")
                End If

                Select Case Language.Value
                    Case Configuration.Language.FR
                        Return ingredient.Ingredients
                    Case Configuration.Language.EN
                        Return ingredient.IngredientsEn
                    Case Else
                        ' Language values other than FR and EN yield Nothing.
                        Return Nothing
                End Select
            End Using
        End Function

#Region "Private Subs"
        Private Function ProduitNomFiltre(nom As String) As String

            ' Replace is case-sensitive here, so only lowercase "bio " becomes "bio-". A
            ' capitalised "Bio " survives and is caught by the LCase test below.
            Dim StrWoBio = ReplaceStr(nom, "bio ", "bio-")

            If InStr(LCase(StrWoBio), "bio ") = False Then
                Return ReplaceStr(StrWoBio, "", "Sac de ", "3lb ", "5lb ", "2lb ", "1lb ", "3lbs ", "5lbs ", "2lbs ")
            Else

                ' This keeps the text through the first "bio" (its position plus 2). For example,
                ' "Bio Pommes 3lb" finds "bio " at 1 and keeps "Bio", and the bag and weight
                ' prefixes are then stripped.
                Return ReplaceStr(Left(StrWoBio, InStr(LCase(StrWoBio), "bio ") + 2), "", "Sac de ", "3lb ", "5lb ", "2lb ", "1lb ", "3lbs ", "5lbs ", "2lbs ")
            End If

        End Function
        Private Function ReplaceStr(ByVal BaseStr As String, ByVal ReplWith As String, ByVal ParamArray StrToReplace() As String) As String

            Dim TmpStr As String
            TmpStr = BaseStr
            ' Replacements run in argument order on the running result. An empty list gives UBound
            ' -1 and returns BaseStr unchanged.
            For x = 0 To UBound(StrToReplace)
                TmpStr = Replace(TmpStr, StrToReplace(x), ReplWith)
            Next
            Return TmpStr

        End Function
#End Region

    End Class
End Namespace
