Imports Brivorio.Configuration

Namespace Util
Public Module LangueUtil
    ''' <summary>
    ''' Gives the culture name set on the thread for each configured language.
    ''' </summary>
    Private CultureInfos As New Dictionary(Of Configuration.Language, String) From {{Configuration.Language.FR, "fr-CA"}, {Configuration.Language.EN, "en-CA"}}
    Private _Langue As Configuration.Language
    Public ReadOnly Property Langue As Configuration.Language
        Get
            Return _Langue
        End Get
    End Property
    ''' <summary>
    ''' Caches the configured language that L reads. The culture applies only to the calling thread,
    ''' and False makes CultureInfo ignore the user's regional overrides. A language absent from
    ''' CultureInfos throws when the culture is set.
    ''' </summary>
    Public Sub InitLangue(setCurrentCulture As Boolean)
        _Langue = Config.Language.Value
        If setCurrentCulture = True Then
            Dim cultureInfo = CultureInfos(Langue)
            System.Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(cultureInfo, False)
            System.Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(cultureInfo, False)
        End If
    End Sub
    ''' <summary>
    ''' French names come from a dictionary rebuilt on each call. English uses the enum name, so
    ''' Monday gives "Monday". Any other language gives Nothing.
    ''' </summary>
    Public Function L(dayofWeek As DayOfWeek) As String
        Select Case Langue
            Case Language.FR
                Return New Dictionary(Of DayOfWeek, String) From {{DayOfWeek.Monday, "Lundi"}, {DayOfWeek.Tuesday, "Mardi"}, {DayOfWeek.Wednesday, "Mercredi"}, {DayOfWeek.Thursday, "Jeudi"}, {DayOfWeek.Friday, "Vendredi"}, {DayOfWeek.Saturday, "Samedi"}, {DayOfWeek.Sunday, "Dimanche"}}(dayofWeek)
            Case Language.EN
                Return dayofWeek.ToString()
            Case Else
                Return Nothing
        End Select
    End Function
End Module
End Namespace
