' Yields the recipe's warning text for a label; the text that needs no label data is just the
' display name.
Imports Brivorio.Database

Namespace Etiquette.InfoTypes
Public Class Avertissement
    Inherits Info

    Public Overrides ReadOnly Property Name As String = "AVERTISSEMENT_RECETTE"

    Public Overrides Function GetDisplayText() As String
        Return DisplayName
    End Function

    Public Overrides Function GetText(info As EtiquetteInfo) As String
        ' The lambda runs inside a database scope and its result is returned, with a missing
        ' warning turned into an empty string.
        Return Context.OpenBrivorioDB(Function() If(info.GetRecette().Avertissement, String.Empty))
    End Function

    Public Overrides ReadOnly Property DisplayName As String = "Avertissement Recette"
End Class
End Namespace
