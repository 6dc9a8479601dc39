' Produces the origin text for a label. A provenance given directly on the label info is returned
' untouched. Otherwise the product's default supplier link gives a provenance ID, the record is
' loaded, and a French or English determinant and name are assembled. LocalOnly can suppress the
' text, and AllCaps uppercases the name part. The preview uses the same Determinant and AllCaps
' settings on a placeholder word.
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes

    Public Class Provenance : Inherits Info

#Region "Declarations"

        Private _Name As String = "PROVENANCE"
        Private _DisplayName As String = "Provenance"

        Private _Language As New LanguageConfig()
        Private _Determinant As New BooleanConfig("determinant", "Afficher le déterminant", False)
        Private _LocalOnly As New BooleanConfig("localonly", "Afficher seulement si locale", False)
        Private _AllCaps As New BooleanConfig("allcaps", "Provenance en majuscules", False)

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
        Public ReadOnly Property Language As LanguageConfig
            Get
                Return _Language
            End Get
        End Property
        Public ReadOnly Property Determinant As BooleanConfig
            Get
                Return _Determinant
            End Get
        End Property
        Public ReadOnly Property LocalOnly As BooleanConfig
            Get
                Return _LocalOnly
            End Get
        End Property
        Public ReadOnly Property AllCaps As BooleanConfig
            Get
                Return _AllCaps
            End Get
        End Property

#End Region
        Public Sub New()
            Me.Config.Add(Language)
            Me.Config.Add(Determinant)
            Me.Config.Add(LocalOnly)
            Me.Config.Add(AllCaps)
        End Sub
        Public Overrides Function GetDisplayText() As String
            Dim ret As String = String.Empty

            ' The preview determinant is always the French "Produit de ", whatever Language is set
            ' to.
            If Determinant.Value Then ret &= "Produit de "
            ret &= ToUpperIfAllCaps("Provenance")

            Return ret
        End Function
        Public Overrides Function GetText(ByVal info As EtiquetteInfo) As String
            ' An explicit provenance bypasses LocalOnly, Language, Determinant and AllCaps
            ' entirely.
            If info.Provenance IsNot Nothing Then Return info.Provenance

            Using Context.OpenBrivorioDB(False)
                Dim defaultPF = info.GetProduit().GetDefaultProduitFournisseur()
                ' A default supplier link with no provenance yields an empty string rather than an
                ' error.
                If defaultPF.FK_ProvenanceID Is Nothing Then Return String.Empty

                Dim dbProvenance = Brivorio.Database.Provenance.GetByID(defaultPF.FK_ProvenanceID.Value)
                Dim ret As String = String.Empty
                If LocalOnly.Value And Not dbProvenance.Locale Then Return ret

                ' FR pairs DeterminantFr with Provenance, and EN pairs DeterminantAn with Origin.
                ' Only the name passes through ToUpperIfAllCaps, so the determinant keeps its
                ' stored case. Any other language returns Nothing rather than an empty string.
                Select Case Language.Value
                    Case Brivorio.Configuration.Language.FR
                        If Determinant.Value Then ret = dbProvenance.DeterminantFr
                        ret &= ToUpperIfAllCaps(dbProvenance.Provenance)
                    Case Brivorio.Configuration.Language.EN
                        If Determinant.Value Then ret = dbProvenance.DeterminantAn
                        ret &= ToUpperIfAllCaps(dbProvenance.Origin)
                    Case Else : Return Nothing
                End Select
                Return ret
            End Using
        End Function
        Private Function ToUpperIfAllCaps(ByVal str As String) As String
            ' String.ToUpper follows the current culture's casing rules.
            If AllCaps.Value Then str = str.ToUpper()
            Return str
        End Function
    End Class

End Namespace
