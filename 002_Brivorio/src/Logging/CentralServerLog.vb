' Writes and reads log entries through the central server REST client, blocking on the async
' client calls inside the synchronous ILog members.
Imports Brivorio.Configuration
Imports Brivorio.REST

Namespace Logging
Public Class CentralServerLog
    Implements ILog

    Private _Client As REST.ServeurCentral.ServeurCentralClient = Nothing

    Protected ReadOnly Property Client As REST.ServeurCentral.ServeurCentralClient
        Get
            ' When no client was passed to the constructor, this falls back to the shared
            ' ServeurCentralClient.I on each access.
            Return If(_Client, REST.ServeurCentral.ServeurCentralClient.I)
        End Get
    End Property

    Public Sub New()
        Me.New(Nothing)
    End Sub

    Public Sub New(client As REST.ServeurCentral.ServeurCentralClient)
        _Client = client
    End Sub

    Public Sub LogEntry(entry As LogEntry) Implements ILog.LogEntry
        Brivorio.Util.AsyncUtil.AwaitSync(Function() Client.PostLog(entry.ToDto))
    End Sub

    Public Overridable Sub Refresh() Implements ILog.Refresh
    End Sub

    Public Sub Clear() Implements ILog.Clear
        Throw New NotSupportedException()
    End Sub

    Public Async Function LogEntryAsync(entry As Logging.LogEntry) As Task
        ' Overwrites the caller's entry.Source with the configured PosteID before posting.
        entry.Source = Config.PosteID.Value.ToString
        Await Client.PostLog(entry.ToDto)
    End Function


    Public Overridable Iterator Function EnumerateEntries() As IEnumerable(Of LogEntry) Implements ILogSource.EnumerateEntries
        ' The whole remote log is fetched synchronously on the first MoveNext, and each DTO is
        ' then converted as it is yielded.
        For Each dto In Brivorio.Util.AsyncUtil.AwaitSync(Of IEnumerable(Of REST.ServeurCentral.Dto.LogEntry))(AddressOf Client.GetLog)
            Yield Logging.LogEntry.FromDto(dto)
        Next
    End Function
End Class
End Namespace
