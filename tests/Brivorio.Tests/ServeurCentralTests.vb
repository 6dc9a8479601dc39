Imports Brivorio.Logging
Imports Brivorio.REST.ServeurActivation
Imports Brivorio.REST.ServeurCentral
Imports Brivorio.WebSocket

' Runs against stubs/CentralServerStub, started by scripts/test.sh on 127.0.0.1:1204 with the token in CENTRAL_SERVER_TOKEN.
Public Class ServeurCentralTests
    ''' <summary>
    ''' Read from the environment once per test instance; NewClient uses it whenever no token is
    ''' passed.
    ''' </summary>
    Private ReadOnly Token As String = Environment.GetEnvironmentVariable("CENTRAL_SERVER_TOKEN")

    ''' <summary>
    ''' VB names ignore case, so the parameter token hides the field and Me.Token is needed to reach
    ''' it; If uses the argument unless it is Nothing.
    ''' </summary>
    Private Function NewClient(Optional token As String = Nothing) As ServeurCentralClient
        Dim client As New ServeurCentralClient("127.0.0.1")
        client.SetAuthenticationToken(If(token, Me.Token))
        Return client
    End Function

    <Fact>
    Public Async Function PingAndAuthenticate() As Task
        ' Two clients side by side show that a refused token comes back as Authenticate returning
        ' False, not as an exception.
        Using client = NewClient(), wrong = NewClient("wrong-token")
            Assert.True(Await client.Ping())
            Assert.True(Await client.Authenticate())
            Assert.False(Await wrong.Authenticate())
        End Using
    End Function

    <Fact>
    Public Sub CentralServerLogSendsEntryAndReadsItBack()
        ' The GUID makes the message unique, so Single finds just this entry even when the log
        ' holds others; it throws if none or several match.
        Dim message = "test " & Guid.NewGuid().ToString()
        Using client = NewClient()
            Dim log As New CentralServerLog(client)
            log.LogEntry(New LogEntry(message, LogLevel.Warning))
            Dim entry = log.EnumerateEntries().Single(Function(e) e.Message = message)
            Assert.Equal(LogLevel.Warning, entry.Level)
        End Using
    End Sub

    <Fact>
    Public Async Function BackupCreatedByServerTaskListedAndRestored() As Task
        Dim name = "test" & Guid.NewGuid().ToString("N")
        Using client = NewClient()
            ' The inner Await yields the server task started by CreateBackup, and AwaitServerTask
            ' waits on it, so the backup exists before the list is read; RestoreBackup follows the
            ' same two steps.
            Await client.AwaitServerTask(Await client.CreateBackup(name), 100)
            Assert.Contains((Await client.GetBackupList()), Function(b) b.Name = name)
            Await client.AwaitServerTask(Await client.RestoreBackup(name), 100)
            Await client.DeleteBackup(name)
        End Using
    End Function

    <Fact>
    Public Async Function FilePutAndGot() As Task
        Dim id = Guid.NewGuid()
        ' GetTempFileName creates both files; received is overwritten by GetFacturePdf and
        ' compared with sent only after the client is disposed.
        Dim sent = Path.GetTempFileName(), received = Path.GetTempFileName()
        File.WriteAllText(sent, "%PDF-1.4 facture")
        Using client = NewClient()
            Await client.PutFacturePdf(id, sent)
            Await client.GetFacturePdf(id, received)
        End Using
        Assert.Equal(File.ReadAllText(sent), File.ReadAllText(received))
    End Function

    <Fact>
    Public Async Function ActivationServerRefuses() As Task
        Using client As New ServeurActivationClient(New Uri("http://127.0.0.1:1204/"))
            ' The stub turns both calls away: the login as an HttpException carrying 401, the
            ' gift-card call as a CarteCadeauException with code UnauthorizedAccount.
            Dim refused = Await Assert.ThrowsAsync(Of Web.HttpException)(Function() client.Authenticate(New Dto.AccountCredentials("a@b.c", "x")))
            Assert.Equal(401, refused.GetHttpCode())
            Dim giftCard = Await Assert.ThrowsAsync(Of CarteCadeauException)(Function() client.GetCartesCadeau())
            Assert.Equal(Dto.CarteCadeauErrorCode.UnauthorizedAccount, giftCard.CarteCadeauError.Code)
        End Using
    End Function

    ''' <summary>
    ''' Wraps a raw socket in BrivorioWebSocket so the test's server end has the same send and
    ''' receive methods as the client.
    ''' </summary>
    Private Class ServerEnd
        Inherits BrivorioWebSocket
        Public Sub New(socket As Net.WebSockets.WebSocket)
            MyBase.New(socket)
        End Sub
    End Class

    ''' <summary>
    ''' The server end of a WebSocket on 127.0.0.1:1214. Mono's HttpListener has no WebSocket support, so the handshake
    ''' is answered here and Mono's WebSocket.CreateFromStream (not in the reference assemblies) wraps the stream.
    ''' </summary>
    Private Shared Async Function AcceptWebSocket(listener As Net.Sockets.TcpListener) As Task(Of ServerEnd)
        Dim stream = (Await listener.AcceptTcpClientAsync()).GetStream()
        Dim reader As New StreamReader(stream), line As String, key As String = Nothing
        ' Reads the upgrade request up to the blank line ending its headers, keeping only the key;
        ' 18 is the length of the "Sec-WebSocket-Key:" prefix.
        Do
            line = Await reader.ReadLineAsync()
            If line.StartsWith("Sec-WebSocket-Key:", StringComparison.OrdinalIgnoreCase) Then key = line.Substring(18).Trim()
        Loop Until line = ""
        ' The accept value is the Base64 SHA-1 of the key joined with the fixed string the
        ' WebSocket handshake defines.
        Dim accept = Convert.ToBase64String(Security.Cryptography.SHA1.Create().ComputeHash(Text.Encoding.ASCII.GetBytes(key & "258EAFA5-E914-47DA-95CA-C5AB0DC85B11")))
        Dim reply = Text.Encoding.ASCII.GetBytes($"HTTP/1.1 101 Switching Protocols{vbCrLf}Upgrade: websocket{vbCrLf}Connection: Upgrade{vbCrLf}Sec-WebSocket-Accept: {accept}{vbCrLf}{vbCrLf}")
        Await stream.WriteAsync(reply, 0, reply.Length)
        ' True makes this the server end, which reads masked frames and sends unmasked ones; the
        ' stream is wrapped only after the 101 reply is written.
        Return New ServerEnd(GetType(Net.WebSockets.WebSocket).GetMethod("CreateFromStream").Invoke(Nothing, {stream, True, Nothing, TimeSpan.FromSeconds(30)}))
    End Function

    <Fact>
    Public Async Function WebSocketCommandRoundTrip() As Task
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 1214)
        listener.Start()
        Try
            ' Accepting starts before Connect and is awaited after it: the accept waits for the
            ' client while Connect waits for the 101 reply, so awaiting either alone first would
            ' stall.
            Dim accepting = AcceptWebSocket(listener)
            Using client As New BrivorioWebSocketClient()
                client.SetAuthToken("jeton")
                Await client.Connect(New Uri("ws://127.0.0.1:1214/ws/"))
                Dim server = Await accepting
                ' Authenticate is left running because it waits on the server, which reads the
                ' token from SetAuthToken and answers with SendOk before the client's task can
                ' finish.
                Dim authenticating = client.Authenticate()
                Assert.Equal("jeton", Await server.ReceiveString())
                Await server.SendOk()
                Await authenticating
                ' The server sends a command name; the client runs PingCommand with no arguments
                ' and returns its result, which the server must receive unchanged.
                Await server.SendString(PingCommand.Name)
                Dim command As Command = New PingCommand()
                Assert.Equal(command.Name, Await client.ReceiveString())
                Await client.SendResult(Await command.Run({}))
                Assert.Equal(PingCommand.Result, Await server.Receive())
                ' A client error reaches the server as an exception whose message is the error
                ' text.
                Await client.SendError("échec")
                Assert.Equal("échec", (Await Assert.ThrowsAsync(Of Exception)(Function() server.Receive())).Message)
            End Using
        Finally
            ' Frees the port even when an assertion fails.
            listener.Stop()
        End Try
    End Function
End Class
