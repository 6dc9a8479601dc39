' Prints the date and time at the moment of the call in a configurable format, defaulting to
' year-month-day with 24-hour time; label data is ignored.
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes
Public Class CurrentDateAndTime
    Inherits Info

    Public Overrides ReadOnly Property Name As String = "CURRENT_DATE"

    Public Overrides Function GetDisplayText() As String
        Return Date.Now.ToString(Format.Value)
    End Function

    Public Overrides Function GetText(info As EtiquetteInfo) As String
        Return GetDisplayText()
    End Function

    Public Overrides ReadOnly Property DisplayName As String = "Date et Heure"

    ''' <summary>
    ''' Property initialisers run before the constructor body, so Format is set when it is added to
    ''' Config.
    ''' </summary>
    Private ReadOnly Property Format As FormatConfig = New FormatConfig("yyyy-MM-dd HH:mm:ss")

    Public Sub New()
        Config.Add(Format)
    End Sub
End Class
End Namespace
