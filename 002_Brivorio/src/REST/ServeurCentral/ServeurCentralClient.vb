Imports System.Net.Http
Imports Brivorio.Configuration
Imports Brivorio.Logging
Imports Brivorio.REST.ServeurCentral.Dto
Imports System.Threading

Namespace REST.ServeurCentral
Partial Public Class ServeurCentralClient
    Inherits HttpClient

    Private Shared _Instance As ServeurCentralClient = Nothing
    ''' <summary>
    ''' Returns one and only instance of ServCentralClient in the running application. 
    ''' The instance is automatically built from config if required.
    ''' </summary>
    ''' <returns>A singleton instance of the class for global use.</returns>
    ''' <remarks>Nothing is returned if the instance can not be constructed 
    ''' because the proper configuration parameters are not set.</remarks>
    Public Shared ReadOnly Property I As ServeurCentralClient
        Get
            If _Instance Is Nothing Then
                Try
                    _Instance = New ServeurCentralClient(Config.CentralServerHost, Config.CentralServerSecureConnection)
                Catch ex As KeyNotSetException
                End Try
            End If
            Return _Instance
        End Get
    End Property

    ''' <summary>
    ''' Discards the current instance, if any; the next access to I builds a new instance from configuration.
    ''' This function is useful after a change in the client configuration.
    ''' </summary>
    ''' <remarks>As ServeurCentralClient implements IDisposable, proper tear down of the 
    ''' old instance is applied automatically.</remarks>
    Public Shared Sub Refresh()
        ' Using captures the old instance and disposes it on exit even though the field is cleared
        ' inside; a Nothing instance is skipped.
        Using _Instance
            _Instance = Nothing
        End Using
    End Sub

    ''' <summary>
    ''' Constructor manages configuration automatically.
    ''' </summary>
    ''' <param name="host">Hostname of the current server computer. </param>
    ''' <param name="secure">Whether the client should connect using TLS/SSL or not.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal host As String, Optional ByVal secure As Boolean = False)
        Me.BaseAddress = GetBaseAddress(host, secure)
        ' A missing token setting only logs a warning, so the client is still built and a token
        ' can be set later with SetAuthenticationToken(token).
        Try : SetAuthenticationToken() : Catch ex As KeyNotSetException : Log.Warning(ex) : End Try
    End Sub

    Public Shared Function GetBaseAddress(ByVal host As String, Optional ByVal secure As Boolean = False) As Uri
        Return New UriBuilder() With {
            .Host = host,
            .Scheme = If(secure, "https", "http"),
            .Port = If(secure, 1205, 1204)
        }.Uri
    End Function

    Public Sub SetAuthenticationToken()
        SetAuthenticationToken(Config.CentralServerAuthenticationToken)
    End Sub

    Public Sub SetAuthenticationToken(ByVal token As String)
        ' Removes the header first, because Add appends and would otherwise send two token values.
        DefaultRequestHeaders.Remove("X-Authentication-Token")
        DefaultRequestHeaders.Add("X-Authentication-Token", token)
    End Sub

    ''' <summary>
    ''' Polls every delayMs (1000 ms by default) until the task leaves Running, with no overall
    ''' timeout.
    ''' </summary>
    Public Async Function [AwaitServerTask](Of T)(ByVal id As Integer, Optional ByVal delayMs As Integer = 1000) As Task(Of T)
        Do
            Dim taskInfo = Await GetServerTask(Of T)(id)

            Select Case taskInfo.Status
                Case ServerTaskStatus.Running
                Case Else
                    ' A status other than Completed, Faulted or Cancelled falls through to another
                    ' poll.
                    Select Case taskInfo.Status
                        Case ServerTaskStatus.Completed
                            Return taskInfo.Result
                        Case ServerTaskStatus.Faulted
                            ' The server's error message is carried in ServerTaskException;
                            ' cancellation surfaces as TaskCanceledException.
                            Throw New ServerTaskException(taskInfo.ErrorMessage)
                        Case ServerTaskStatus.Cancelled
                            Throw New TaskCanceledException()
                    End Select
            End Select

            Await Task.Delay(delayMs)
        Loop
    End Function

    ''' <summary>
    ''' Uses the same polling rules as the generic overload but reads no result.
    ''' </summary>
    Public Async Function [AwaitServerTask](ByVal id As Integer, Optional ByVal delayMs As Integer = 1000) As Task
        Do
            Dim taskInfo = Await GetServerTask(id)

            Select Case taskInfo.Status
                Case ServerTaskStatus.Running
                Case Else
                    Select Case taskInfo.Status
                        Case ServerTaskStatus.Completed
                            Exit Do
                        Case ServerTaskStatus.Faulted
                            Throw New ServerTaskException(taskInfo.ErrorMessage)
                        Case ServerTaskStatus.Cancelled
                            Throw New TaskCanceledException()
                    End Select
            End Select

            Await Task.Delay(delayMs)
        Loop
    End Function

    Public Async Function GetServerTask(ByVal id As Integer) As Task(Of ServerTask)
        Return Await [Response](Of ServerTask)(GetAsync("tasks/" & id))
    End Function

    Public Async Function GetServerTask(Of T)(ByVal id As Integer) As Task(Of ServerTask(Of T))
        Return Await [Response](Of ServerTask(Of T))(GetAsync("tasks/" & id))
    End Function

    Public Async Function CancelTask(ByVal id As Integer) As Task
        ' Returns once the server answers the DELETE; it does not wait for the task to stop.
        Await ResponseAsEmpty(DeleteAsync("tasks/" & id))
    End Function

End Class
End Namespace
