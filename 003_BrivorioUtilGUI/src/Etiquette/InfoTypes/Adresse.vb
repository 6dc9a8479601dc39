' Supplies the configured branch address as a label value; GetText ignores its label data and
' returns the same text as GetDisplayText.
Namespace Etiquette.InfoTypes
Public Class Adresse
    Inherits Info

    Public Overrides ReadOnly Property Name As String = "ADRESSE"

    Public Overrides Function GetDisplayText() As String
        Return Configuration.Config.AdresseSuccursale.Value
    End Function

    Public Overrides Function GetText(info As EtiquetteInfo) As String
        Return GetDisplayText()
    End Function


    Public Overrides ReadOnly Property DisplayName As String = "Adresse Succursale"
End Class
End Namespace
