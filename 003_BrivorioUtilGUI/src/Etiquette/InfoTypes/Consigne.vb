' Prints the product's deposit as a formatted price, scaled to a whole case for case labels and
' hidden when zero unless ShowIfZero is set; the text that needs no label data applies the same
' zero rule to an amount of 0.
Imports Brivorio.Database
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes
Public Class Consigne
    Inherits Info

    Public Overrides ReadOnly Property Name As String = "CONSIGNE"
    Public Overrides ReadOnly Property DisplayName As String = "Consigne"

    Public ReadOnly Property PriceFormat As PriceFormatConfig = New PriceFormatConfig()
    Public ReadOnly Property ShowIfZero As BooleanConfig = New BooleanConfig("showifzero", "Afficher si zéro", False)

    Public Sub New()
        Config.Add(Me.PriceFormat)
        Config.Add(Me.ShowIfZero)
    End Sub

    Public Overrides Function GetDisplayText() As String
        If Not ShowIfZero.Value Then
            Return String.Empty
        Else
            Return Me.PriceFormat.GetPriceString(0D)
        End If
    End Function

    Public Overrides Function GetText(info As EtiquetteInfo) As String
        Using Context.OpenBrivorioDB(False)
            ' The deposit is negated, so a deposit of 0.10 on a case of 24 units gives -2.40.
            Dim montant = -CDec(info.GetProduit().Consigne)
            If info.Caisse Then
                montant *= CDec(info.GetProduit().QteParMesure)
            End If
            ' The zero test runs after scaling, so a case whose deposit is zero is hidden too.
            If Not Me.ShowIfZero.Value AndAlso montant = 0 Then
                Return String.Empty
            End If
            Return Me.PriceFormat.GetPriceString(montant)
        End Using
    End Function
End Class
End Namespace
