' Copies another log source into a temporary file log and serves reads from that copy, so the
' source is read only on the first read and on each explicit Refresh.
Namespace Logging
Public Class CachedLogSource
    Implements ILogSource

    Private _LogSource As ILogSource

    Public ReadOnly Property LogSource As ILogSource
        Get
            Return _LogSource
        End Get
    End Property

    Protected Property Logger As FileLog

    Public Sub New(logSource As ILogSource)
        _LogSource = logSource
    End Sub

    Public Sub Refresh() Implements ILogSource.Refresh
        If Me.Logger Is Nothing Then Logger = New FileLog(IO.Path.GetTempFileName)
        ' Truncates the temp file so a refresh replaces the previous copy instead of appending to
        ' it.
        Me.Logger.LogFile.Create.Dispose()
        Me.Logger.LogEntries(Me.LogSource.EnumerateEntries)
    End Sub

    Public Function EnumerateEntries() As IEnumerable(Of LogEntry) Implements ILogSource.EnumerateEntries
        If Logger Is Nothing Then Refresh()
        Return Logger.EnumerateEntries
    End Function
End Class
End Namespace
