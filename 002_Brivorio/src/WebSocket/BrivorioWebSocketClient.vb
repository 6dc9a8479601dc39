Namespace WebSocket
    ''' <summary>
    ''' The client end of a BrivorioWebSocket: it signs in with the login token of a REST session.
    ''' </summary>
    Public Class BrivorioWebSocketClient
        Inherits BrivorioWebSocket

        Private AuthToken As String

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub SetAuthToken(token As String)
            AuthToken = token
        End Sub

        ''' <summary>
        ''' Sends the token and waits for OK; an ERR reply is thrown with the server's message.
        ''' </summary>
        Public Async Function Authenticate() As Task
            Await SendString(AuthToken)
            Await Receive()
        End Function
    End Class
End Namespace
