' Renders the current date through a small code language. GetDisplayText scans the configured
' pattern, turns each recognised code into a date part with GetFormatValue, and copies every other
' character unchanged. The constructor registers the pattern setting and attaches a help text
' listing the codes, which must stay in step with Formats and the GetFormatValue cases. GetText
' ignores label data.
Imports System.Text

Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes
Public Class ObfuscatedDate
    Inherits Info

    Public Overrides ReadOnly Property Name As String = "OBFUSCATED_DATE"

    Public Overrides Function GetDisplayText() As String
        Dim curDate = DateTime.Now
        Dim formatString = Format.Value

        Dim displayText As New StringBuilder()
        While formatString.Length > 0
            ' Formats is tried in order with longer codes first, so "ddd" wins over "dd" and "d".
            ' A match consumes the code and restarts the scan through Continue While.
            For Each fmt In ObfuscatedDate.Formats
                If formatString.StartsWith(fmt) Then
                    Dim formatValue = GetFormatValue(curDate, fmt)

                    displayText.Append(formatValue)
                    formatString = formatString.Substring(fmt.Length)
                    Continue While
                End If
            Next
            ' When no code matches, one character is copied literally, so a lone Y or any other
            ' letter passes through unchanged.
            displayText.Append(formatString(0))
            formatString = formatString.Substring(1)
        End While

        Return displayText.ToString()
    End Function

    Private Function GetFormatValue(d As DateTime, formatCode As String) As String
        Select Case formatCode
            Case "D"
                Return d.DayOfWeek.ToString()
            Case "Q"
                ' Months map to letters: 1 gives A, 3 gives C, 12 gives L.
                Return Chr(65 + d.Month - 1)
            Case "W", "WW"
                Dim w = GetWeekOfYear(d)
                ' D1 or D2 pads to the length of the code, so W prints week 7 as 7 and WW prints
                ' it as 07.
                Return w.ToString(String.Format("D{0}", formatCode.Length))
            Case "d", "dd"
                Return d.Day.ToString(String.Format("D{0}", formatCode.Length))
            Case "ddd"
                Return d.DayOfYear.ToString("D3")
            Case "YY"
                Return (d.Year Mod 100).ToString("D2")
            Case "YYYY"
                Return d.Year.ToString("D4")
            Case Else
                Throw New Exception(String.Format("Format {0} not implemented", formatCode))
        End Select
    End Function

    Private Function GetWeekOfYear(d As DateTime) As Integer
        Dim gregCal As New System.Globalization.GregorianCalendar()
        ' Week 1 is the week containing January 1, with weeks starting on Sunday.
        Return gregCal.GetWeekOfYear(d, Globalization.CalendarWeekRule.FirstDay, DayOfWeek.Sunday)
    End Function

    Public Overrides Function GetText(info As EtiquetteInfo) As String
        Return GetDisplayText()
    End Function

    Private Shared ReadOnly Formats As String() = {
            "D",
            "Q",
            "WW", "W",
            "ddd", "dd", "d",
            "YYYY", "YY"
        }

    Public Overrides ReadOnly Property DisplayName As String = "Date Obfusquée"


    ''' <summary>
    ''' By default this gives a month letter, a two-digit day and a two-digit year: month 3, day 5
    ''' and a year ending in 24 give C0524.
    ''' </summary>
    Private ReadOnly Property Format As FormatConfig = New FormatConfig("QddYY")

    Public Sub New()
        Config.Add(Format)

        Dim sb As New System.Text.StringBuilder()
        sb.AppendLine("D: Jour de la semaine")
        sb.AppendLine("Q: Mois de l'année (A-L)")
        sb.AppendLine("W: Semaine de l'année")
        sb.AppendLine("WW: Semaine de l'année (2 chiffres)")
        sb.AppendLine("d: Jour du mois")
        sb.AppendLine("dd: Jour du mois (2 chiffres)")
        sb.AppendLine("ddd: Jour de l'année")
        sb.AppendLine("YY: Année (2 derniers chiffres)")
        sb.AppendLine("YYYY: Année")
        Format.SetToolTip(sb.ToString())
    End Sub
End Class
End Namespace
