' A stand-in for System.Net.WebSockets.SystemClientWebSocket (package System.Net.WebSockets.Client.Managed):
' it hands on to the framework's own ClientWebSocket.
Imports System.Threading
Imports System.Threading.Tasks

Namespace Global.System.Net.WebSockets
    Public NotInheritable Class SystemClientWebSocket
        Public Shared Function CreateClientWebSocket() As WebSocket
            Return New ClientWebSocket()
        End Function

        Public Shared Function ConnectAsync(clientWebSocket As WebSocket, uri As Uri, cancellationToken As CancellationToken) As Task
            Return DirectCast(clientWebSocket, ClientWebSocket).ConnectAsync(uri, cancellationToken)
        End Function
    End Class
End Namespace
