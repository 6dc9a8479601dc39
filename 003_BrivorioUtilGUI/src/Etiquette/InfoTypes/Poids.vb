' Prints the label's weight, converted from kilograms into the configured unit and formatted with
' the configured .NET numeric format string.
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes
    Public Class Poids
        Inherits Info

        Public Property Format As New FormatConfig("0.000")
        Public Property Unit As New UnitConfig(Database.Unit.Kilograms)

        Dim _Name As String = "POIDS"
        Dim _DisplayName As String = "Poids"

        Public Sub New()
            Config.Add(Format)
            Config.Add(Unit)
        End Sub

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

        Public Overrides Function GetDisplayText() As String
            ' The preview formats zero, so the default "0.000" shows as 0.000.
            Return Decimal.Zero.ToString(Format.Value)
        End Function

        Public Overrides Function GetText(info As EtiquetteInfo) As String
            If info.Weight Is Nothing Then
                Throw New EtiquetteInfoLoadException("Un poids est requis pour afficher un poids")
            End If

            ' If returns Unit.Value unless it is Nothing. In that case the unit comes from the
            ' product's measure name.
            Dim newunit As Database.Unit = If(Unit.Value, Database.Unit.GetUnit(info.GetProduit().Mesure.Nom)) 'use either passed or default

            ' Weight is treated as kilograms and multiplied by the factor Unit.Convert gives from
            ' Kilograms to the chosen unit, then formatted with Format.Value.
            Return (CDbl(info.Weight) * Database.Unit.Convert(Database.Unit.Kilograms, newunit)).ToString(Format.Value)
        End Function
    End Class
End Namespace
