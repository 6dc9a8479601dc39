' Produces no visible text; it reports whether a configurable condition holds for the label data,
' optionally inverted, by returning Nothing or an empty string.
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes
Public Class ConditionInfo
    Inherits Info

    Public Overrides ReadOnly Property Name As String = "condition"
    Public Overrides ReadOnly Property DisplayName As String = "Condition"

    Friend ReadOnly Property Condition As ConditionConfig = New ConditionConfig()
    Friend ReadOnly Property Invert As BooleanConfig = New BooleanConfig("invert", "Inverser", False)

    Public Sub New()
        Config.Add(Me.Condition)
        Config.Add(Me.Invert)
    End Sub

    Public Overrides Function GetDisplayText() As String
        Return String.Empty
    End Function

    Public Overrides Function GetText(info As EtiquetteInfo) As String
        ' Nothing when the check result equals Invert, so with Invert False a failing condition
        ' gives Nothing. VB's = treats Nothing and "" as equal, so callers must test this result
        ' with Is Nothing.
        If Condition.Value.Check(info) = Invert.Value Then
            Return Nothing
        Else
            Return String.Empty
        End If
    End Function
End Class
End Namespace
