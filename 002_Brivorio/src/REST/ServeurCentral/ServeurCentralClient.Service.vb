' Covers server housekeeping: posting and reading log entries, checking reachability, and reading
' host details. It also triggers update, stop and restart of the server service.
Imports System.IO
Imports System.Net.Http

Namespace REST.ServeurCentral
Partial Public Class ServeurCentralClient
    Inherits HttpClient

    Public Async Function PostLog(logEntry As Dto.LogEntry) As Task
        Await ResponseAsEmpty(PostAsync("system/log", New JsonContent(logEntry)))
    End Function

    Public Async Function GetLog() As Task(Of IEnumerable(Of Dto.LogEntry))
        ' Only the response stream is awaited here. Entries are parsed lazily as the caller
        ' enumerates, and the stream is closed only when enumeration ends or the enumerator is
        ' disposed.
        Return GetLog(Await ResponseAsStream(GetAsync("system/log")))
    End Function

    Private Iterator Function GetLog(stream As Stream) As IEnumerable(Of Dto.LogEntry)
        Using reader As New StreamReader(stream)
            Using jReader As New Newtonsoft.Json.JsonTextReader(reader) With {
                .CloseInput = False,
                .SupportMultipleContent = True
            }
                ' SupportMultipleContent lets the reader walk JSON objects placed one after
                ' another rather than a single array. Each Read positions it on the next object
                ' for JObject.Load.
                Do While jReader.Read
                    Yield Newtonsoft.Json.Linq.JObject.Load(jReader).ToObject(Of Dto.LogEntry)()
                Loop
            End Using
        End Using
    End Function

    Public Async Function Ping() As Task(Of Boolean)
        Try
            ' Any failure, including a transport error, yields False. True needs the body to be
            ' exactly "pong".
            Return Await ResponseAsString(GetAsync("ping")) = "pong"
        Catch
            Return False
        End Try
    End Function

    Public Async Function GetConnectionString() As Task(Of String)
        Return Await ResponseAsString(GetAsync("system/connectionstring"))
    End Function

    Public Async Function GetHostName() As Task(Of String)
        Return Await ResponseAsString(GetAsync("system/hostname"))
    End Function

    Public Async Function DoUpdate() As Task
        Await ResponseAsEmpty(PostAsync("system/update", Nothing))
    End Function

    Public Async Function StopService() As Task
        Await ResponseAsEmpty(PostAsync("system/service/stop", Nothing))
    End Function

    Public Async Function RestartService() As Task
        Await ResponseAsEmpty(PostAsync("system/service/restart", Nothing))
    End Function

End Class
End Namespace
