' Computes a best-before date: an explicit expiry date on the label data wins; otherwise it is
' today plus a day count taken from the product or its recipe, chosen by the Source setting. The
' text that needs no label data is today's date in the same format.
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes
Public Class DateMeilleurAvant
    Inherits Info

    Public Overrides ReadOnly Property Name As String = "DATE_MEILLEUR_AVANT"

    Public Overrides Function GetDisplayText() As String
        Return Date.Now.ToString(Format.Value)
    End Function

    Public Overrides Function GetText(info As EtiquetteInfo) As String
        Dim dt = info.DateExpiration
        If dt IsNot Nothing Then
            Return dt.Value.ToString(Format.Value)
        End If
        ' The database scope is opened only for this fallback; with a product value of 14 days,
        ' the result is today plus 14 days.
        Using Database.Context.OpenBrivorioDB(False)
            Dim d = Date.Now
            If Source.Value = DateMeilleurAvantSource.Produit Then
                d = d.AddDays(info.GetProduit().JoursMeilleurAvant)
            Else
                d = d.AddDays(info.GetRecette().Preremption)
            End If
            Return d.ToString(Format.Value)
        End Using
    End Function

    Public Overrides ReadOnly Property DisplayName As String = "Date Meilleur Avant"

    Private ReadOnly Property Format As FormatConfig = New FormatConfig("dd-MM-yyyy")
    Private ReadOnly Property Source As DateMeilleurAvantSourceConfig = New DateMeilleurAvantSourceConfig()

    Public Sub New()
        Config.Add(Format)
        Config.Add(Source)
    End Sub
End Class
End Namespace
