' Describes one log entry and maps it to XML attributes and text for the file log, to and from the
' REST transfer object, and to a copy. Property initializers give each new entry the current time,
' the Information level, the current application ID (or an empty string), and the source
' "(local)".
Imports System.Xml.Serialization
Imports Brivorio.Configuration

Namespace Logging

  <XmlRoot("entry")>
  Public Class LogEntry

    <XmlAttribute("datetime")>
    Public Property DateAndTime As Date = Date.Now

    <XmlAttribute("level")>
    Public Property Level As LogLevel = LogLevel.Information

    <XmlAttribute("appid")>
    Public Property AppID As String = If(Config.CurrentApplicationID, String.Empty)

    <XmlAttribute("source")>
    Public Property Source As String = "(local)"

    <XmlText>
    Public Property Message As String

    Public Sub New()

    End Sub

    Public Sub New(message As String, level As LogLevel)

      ' Time, application ID and source keep their initializer values.
      Me.Level = level
      Me.Message = message

    End Sub

    ' Source = Nom de la machine (Poste) d'après son ID dans la source

    Public Sub ResolveSource()

      Dim posteID As Guid

      ' A Source that is not a GUID, such as the default "(local)", makes Guid.Parse throw, and
      ' the method returns with Source unchanged.
      Try
        posteID = Guid.Parse(Source)
      Catch
        Return
      End Try

      Using Database.Context.OpenBrivorioDB(False)
        Dim poste = Database.Poste.GetByID(posteID)
        ' Source is replaced only when a Poste with that ID exists and has a name; otherwise it
        ' keeps the GUID text.
        If poste?.Nom Is Nothing Then
          Return
        End If

        Source = poste.Nom
      End Using

    End Sub

    Public Shared Function FromDto(logEntryDto As REST.ServeurCentral.Dto.LogEntry) As LogEntry
      Return New LogEntry With {
        .DateAndTime = logEntryDto.Date,
        .Level = logEntryDto.Level,
        .AppID = logEntryDto.AppID,
        .Source = logEntryDto.Source,
        .Message = logEntryDto.Message
      }
    End Function

    Public Function ToDto() As REST.ServeurCentral.Dto.LogEntry
      Return New REST.ServeurCentral.Dto.LogEntry With {
        .Date = DateAndTime,
        .Level = Level,
        .AppID = AppID,
        .Source = Source,
        .Message = Message
      }
    End Function

    ''' <summary>
    ''' All five properties are copied into a new entry, so editing Message on the copy, as
    ''' LogEntries does, leaves this entry untouched.
    ''' </summary>
    Public Function Clone() As LogEntry
      Return New LogEntry With {
        .DateAndTime = Me.DateAndTime,
        .Level = Me.Level,
        .AppID = Me.AppID,
        .Source = Me.Source,
        .Message = Me.Message
      }
    End Function

  End Class

End Namespace
