' Builds the sale-format text for a product label from its quantity fields and unit name, with a
' case form that prefixes the units per case. Products sold by weight get empty text unless the
' hide option is turned off.
Imports Brivorio.Database

Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes
Public Class FormatDeVente
    Inherits Info

    Public Overrides ReadOnly Property Name As String = "FORMAT_VENTE"

    Public Overrides Function GetDisplayText() As String
        Return "Format"
    End Function

    Public Overrides Function GetText(info As EtiquetteInfo) As String
        Using Context.OpenBrivorioDB(False)
            Dim produit = info.GetProduit()
            If produit.AuPoids AndAlso Me.HideIfAuPoids.Value Then
                Return String.Empty
            End If
            If info.Caisse Then
                If produit.Multiple = 1 Then
                    ' Case labels put the units per case first: 12 units of 355 with unit ml give
                    ' 12x355ml, and a multiple of 6 goes in the middle, giving 12x6x355ml.
                    Return produit.QteParMesure & "x" & produit.QteMesure & produit.Mesure.Nom
                Else
                    Return produit.QteParMesure _
                        & "x" & produit.Multiple _
                        & "x" & produit.QteMesure & produit.Mesure.Nom
                End If
            Else
                ' Single-unit labels drop the per-case count: 355ml, or 6x355ml with a multiple of
                ' 6.
                If produit.Multiple = 1 Then
                    Return produit.QteMesure & produit.Mesure.Nom
                Else
                    Return produit.Multiple & "x" & produit.QteMesure & produit.Mesure.Nom
                End If
            End If
        End Using
    End Function


    Public ReadOnly Property HideIfAuPoids As BooleanConfig = New BooleanConfig("hideifaupoids", "Cacher si produit au poids", True)
    Public Sub New()
        Config.Add(Me.HideIfAuPoids)
    End Sub

    Public Overrides ReadOnly Property DisplayName As String = "Format de vente"
End Class
End Namespace
