' Wraps a WebSocket with a small reply protocol built from string messages: an outcome is
' announced by a token, either OK alone, OK_RES followed by a result message, or ERR followed by
' an error message. The Send methods write these tokens and payloads through SendString, and
' Receive reads them back through ReceiveString, so each send on one side must be matched by one
' Receive on the other to keep the messages paired.
Imports System.Net.WebSockets

Namespace WebSocket
    Public Class BrivorioWebSocket
        Inherits WebSocket

        Protected Const Ok As String = "OK"
        Protected Const OkResult As String = "OK_RES"
        Protected Const [Error] As String = "ERR"

#Disable Warning BC42016
        Protected Sub New()
            MyBase.New
        End Sub
#Enable Warning BC42016

        Protected Sub New(webSocket As System.Net.WebSockets.WebSocket)
            MyBase.New(webSocket)
        End Sub

        Public Async Function SendOk() As Task
            Await SendString(Ok)
        End Function

        Public Async Function SendResult(result As String) As Task
            Await SendString(OkResult)
            Await SendString(result)
        End Function

        Public Async Function SendError(message As String) As Task
            Await SendString([Error])
            Await SendString(message)
        End Function

        Public Async Function Receive() As Task(Of String)
            Dim received = Await ReceiveString
            Select Case received
                Case Ok
                    ' A plain OK carries no payload, so Nothing here means success without a
                    ' result.
                    Return Nothing
                Case OkResult
                    Return Await ReceiveString
                Case [Error]
                    ' The error text arrives as a second message and becomes the exception
                    ' message, so a remote failure surfaces to the caller as an exception.
                    Throw New Exception(Await ReceiveString)
                Case Nothing
                    Throw New Exception("WebSocket closed")
                Case Else
                    Throw New Exception("Unexpected token: " & received)
            End Select
        End Function

    End Class
End Namespace
