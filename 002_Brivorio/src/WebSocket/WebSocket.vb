Imports System.Net.WebSockets
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Threading
Imports Brivorio.Util

Namespace WebSocket

''' <summary>Lightweight wrapper for System.Net.WebSockets.WebSocket to provide string/timeout functionality and simplifed APIs</summary>
Public Class WebSocket
    Implements IDisposable


#Region "INSTANCE VARIABLES"

    Private _WebSocket As System.Net.WebSockets.WebSocket
    Private _ReceiveTimeout As TimeSpan?
    Private _Encoding As Encoding
    Private _BufferSize As Integer
    Private _CancelToken As CancellationToken

#End Region


#Region "CONSTANTS"

    Private Const ReceiveGranularity As Integer = 100

#End Region


#Region "PROPERTIES"

    ''' <summary>The underlying WebSocket object</summary>
    Public ReadOnly Property Socket As System.Net.WebSockets.WebSocket
        Get
            Return Me._WebSocket
        End Get
    End Property

    ''' <summary>(optional) The timeout to apply to receive commands, or null for no timeout (i.e., wait until a message is received)</summary>
    Public Property ReceiveTimeout As TimeSpan?
        Get
            Return Me._ReceiveTimeout
        End Get
        Set(value As TimeSpan?)
            Me._ReceiveTimeout = value
        End Set
    End Property

    ''' <summary>The encoding to apply to string functions</summary>
    Public Property Encoding As Encoding
        Get
            Return Me._Encoding
        End Get
        Set(value As Encoding)
            Me._Encoding = value
        End Set
    End Property

    ''' <summary>The size of the byte[] buffer to receive into, resized as needed</summary>
    Public Property BufferSize As Integer
        Get
            Return Me._BufferSize
        End Get
        Set(value As Integer)
            Me._BufferSize = value
        End Set
    End Property

    ''' <summary>The IsOpen state of this webSocket</summary>
    Public ReadOnly Property IsOpen As Boolean
        Get
            Return Me.Socket.State = WebSocketState.Open
        End Get
    End Property

    ''' <summary>The cancellation token to use for all async operations</summary>
    Private Property CancelToken As CancellationToken
        Get
            Return Me._CancelToken
        End Get
        Set(value As CancellationToken)
            Me._CancelToken = value
        End Set
    End Property


#End Region


#Region "CTOR/DTOR"

    ''' <summary>Default ctor, implicitly creates a client WebSocket</summary>
    Public Sub New()
        Me.New(System.Net.WebSockets.SystemClientWebSocket.CreateClientWebSocket())
    End Sub

    ''' <summary>Ctor to use an existing System.Net.WebSockets.WebSocket</summary>
    Public Sub New(webSocket As System.Net.WebSockets.WebSocket)

        Me.ReceiveTimeout = Nothing
        Me.Encoding = System.Text.Encoding.UTF8

        Me.BufferSize = 1024

        Me.CancelToken = CancellationToken.None

        Me._WebSocket = webSocket

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Socket.Dispose()
    End Sub

    ''' <summary>ClientWebSocket only: connects to a WebSocket server</summary>
    Public Async Function Connect(uri As Uri) As Task
        Await SystemClientWebSocket.ConnectAsync(Me.Socket, uri, Me.CancelToken)
    End Function

#End Region


#Region "SEND"

    ''' <summary>Sends a byte[] to the WebSocket (responsibility for resending on error rests with the application layer)</summary>
    Public Async Function SendBytes(value() As Byte) As Task
        Await Me.Socket.SendAsync(New ArraySegment(Of Byte)(value), WebSocketMessageType.Binary, True, Me.CancelToken)
    End Function

    ''' <summary>Sends a String to the WebSocket (responsibility for resending on error rests with the application layer)</summary>
    Public Async Function SendString(value As String) As Task
        Await Me.Socket.SendAsync(New ArraySegment(Of Byte)(Me.Encoding.GetBytes(value)), WebSocketMessageType.Text, True, Me.CancelToken)
    End Function

#End Region


#Region "RECEIVE"

    ''' <summary>Asynchronously receives a byte[] from the WebSocket, normally waiting until one is actually received</summary>
    Public Async Function ReceiveBytes() As Task(Of Byte())
        Return Await Me.Receive(WebSocketMessageType.Binary)
    End Function

    ''' <summary>Asynchronously receives a String from the WebSocket, normally waiting until one is actually received</summary>
    Public Async Function ReceiveString() As Task(Of String)
        Dim bb = Await Me.Receive(WebSocketMessageType.Text)
        Return If(bb Is Nothing, Nothing, Me.Encoding.GetString(bb))
    End Function

    ''' <summary>Receives a whole message of the specified type, or Nothing when the other side closes normally</summary>
    Private Async Function Receive(messageType As WebSocketMessageType) As Task(Of Byte())

        Dim sw = Stopwatch.StartNew()
        Dim buffer() As Byte = New Byte(Me.BufferSize - 1) {}
        Dim offset = 0

        While True

            Dim arraySegment As ArraySegment(Of Byte) = New ArraySegment(Of Byte)(buffer, offset, buffer.Length - offset)

            Dim receiveTask As Task(Of WebSocketReceiveResult) = Me.Socket.ReceiveAsync(arraySegment, Me.CancelToken)

            If Me.ReceiveTimeout.HasValue Then

                While receiveTask.Status < TaskStatus.RanToCompletion

                    Await Task.Delay(ReceiveGranularity)

                    Dim elapsed = sw.Elapsed

                    If elapsed > Me.ReceiveTimeout Then
                        Me.Socket.Abort()
                        Throw New TimeoutException()
                    End If

                End While

            End If

            Dim result As WebSocketReceiveResult = Await receiveTask

            If result.MessageType = WebSocketMessageType.Close Then

                Await Me.Close(result)

                Dim status = result.CloseStatus.Value
                Dim description = result.CloseStatusDescription

                If status <> WebSocketCloseStatus.NormalClosure Then
                    Throw New Exception(CInt(status) & " " & description)
                End If

                If Not description.IsNullOrEmpty Then
                    Throw New Exception(description)
                End If

                Return Nothing
            End If

            If result.MessageType <> messageType Then

                Dim message = "Bad message type " & CInt(result.MessageType)

                Await Me.Close(WebSocketCloseStatus.InvalidMessageType, message)

                Throw New Exception(message)
            End If

            offset += result.Count

            If offset = buffer.Length Then
                Array.Resize(buffer, buffer.Length + buffer.Length \ 2)
            End If

            If result.EndOfMessage Then
                Exit While
            End If

        End While

        Array.Resize(buffer, offset)

        Return buffer

    End Function

#End Region


#Region "CLOSE"

    Public Async Function Close() As Task
        Await Me.Close(WebSocketCloseStatus.NormalClosure)
    End Function

    Public Async Function Close(description As String) As Task
        Await Me.Close(WebSocketCloseStatus.NormalClosure, description)
    End Function

    Private Async Function Close(status As WebSocketCloseStatus, Optional description As String = Nothing) As Task
        Await Me.Socket.CloseAsync(status, description.EmptyIfNull, Me.CancelToken)
    End Function

    Private Async Function Close(result As WebSocketReceiveResult) As Task
        Await Me.Socket.CloseAsync(result.CloseStatus.Value, result.CloseStatusDescription, Me.CancelToken)
    End Function

#End Region

End Class

End Namespace
