' Prints the total discount for a full package: the quantity multiplied by the per-package
' discount, formatted with PriceFormat. The preview formats zero.
Imports Brivorio.Database
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes

    Public Class RabaisQtePrixPaquet : Inherits Info

#Region "Declarations"

        Private _Name As String = "RABAIS_QTEPRIXPAQUET"
        Private _DisplayName As String = "Rabais Quantitée Prix Paquet"
        Private _PriceFormat As New PriceFormatConfig()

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
        Public ReadOnly Property PriceFormat As PriceFormatConfig
            Get
                Return _PriceFormat
            End Get
        End Property

#End Region
        Public Sub New()
            Me.Config.Add(PriceFormat)
        End Sub

        Public Overrides Function GetDisplayText() As String
            Return PriceFormat.GetPriceString(0D)
        End Function
        Public Overrides Function GetText(ByVal info As EtiquetteInfo) As String
            Using Context.OpenBrivorioDB(False)
                Dim produit = info.GetProduit()
                ' A quantity of one or less, or a zero discount, leaves the field empty.
                If produit.QtePrixPaquet <= 1 Then Return String.Empty
                If produit.RabaisPrixPaquet = 0 Then Return String.Empty
                ' For example, QtePrixPaquet 3 and RabaisPrixPaquet 0.50 give 1.50, which is then
                ' formatted. The product is computed before CDec converts it.
                Return PriceFormat.GetPriceString(CDec(produit.QtePrixPaquet * produit.RabaisPrixPaquet))
            End Using
        End Function
    End Class

End Namespace
