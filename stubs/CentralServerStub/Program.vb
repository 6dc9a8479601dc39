' A stand-in for the central server (the suite's own service, not in this repository), and on the same
' loopback ports a stand-in for the activation (licence) server that refuses every request.
' Both clients use ports 1204 (HTTP) and 1205 (HTTPS), so one program answers both: the central server's
' paths are served, every other path is a licence server request and is refused.
' Written from the calls of ServeurCentralClient and ServeurActivationClient.
Imports System.Data.SqlClient
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module Program
    Private Options As New Dictionary(Of String, String) From {
        {"token", Nothing}, {"database", "dramefen"}, {"files", "standins-data/files"}, {"data", "standins-data"}, {"sql", Nothing},
        {"hostname", "localhost"}, {"port", "1204"}, {"secure-port", "1205"}}
    Private Token As String
    Private Listener As HttpListener
    Private ReadOnly Logs As New List(Of JObject)
    Private ReadOnly Tasks As New Dictionary(Of Integer, ServerTaskInfo)
    Private Training As ServerTaskInfo
    Private Trained As New List(Of Double())

    Private Class ServerTaskInfo
        Public ID As Integer
        Public Status As Integer ' 0 Running, 1 Completed, 2 Cancelled, 3 Faulted (ServerTaskStatus)
        Public ErrorMessage As String
        Public Result As Object
        <JsonIgnore> Public Cancel As New CancellationTokenSource
    End Class

    Function Main(args As String()) As Integer
        For i = 0 To args.Length - 2 Step 2
            Options(args(i).TrimStart("-"c)) = args(i + 1)
        Next
        If Options("token") Is Nothing Then
            Console.Error.WriteLine("usage: CentralServerStub.exe --token TOKEN [--files DIR] [--data DIR] [--sql CONNECTIONSTRING] [--database dramefen] [--hostname NAME] [--port 1204] [--secure-port 1205]")
            Return 2
        End If
        Token = Options("token")
        Directory.CreateDirectory(Options("files"))
        Directory.CreateDirectory(Path.Combine(Options("data"), "backups"))
        Tls.Start(IPAddress.Loopback, CInt(Options("secure-port")), CInt(Options("port")), Path.Combine(Options("data"), "cert.pfx"))
        StartListener()
        Console.WriteLine("central server stand-in listening on http://127.0.0.1:{0}/ and https://127.0.0.1:{1}/", Options("port"), Options("secure-port"))
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

    Private Sub StartListener()
        Listener = New HttpListener()
        Listener.Prefixes.Add($"http://127.0.0.1:{Options("port")}/")
        Listener.Prefixes.Add($"http://localhost:{Options("port")}/")
        Listener.Start()
        Dim l = Listener
        Task.Run(Async Function()
                     While l.IsListening
                         Dim context As HttpListenerContext
                         Try
                             context = Await l.GetContextAsync()
                         Catch ex As Exception
                             Exit While
                         End Try
                         Dim unused = Task.Run(Function() Handle(context))
                     End While
                 End Function)
    End Sub

    Private Async Function Handle(context As HttpListenerContext) As Task
        Dim request = context.Request
        Dim response = context.Response
        Dim pathText = request.Url.AbsolutePath.Trim("/"c)
        Dim parts = pathText.Split("/"c).Select(AddressOf Uri.UnescapeDataString).ToArray()
        Try
            Dim result = Await Route(request, parts)
            If TypeOf result Is Reply Then
                Dim r = DirectCast(result, Reply)
                Await Send(response, r.Status, r.Body, r.ContentType)
            ElseIf TypeOf result Is Byte() Then
                Await Send(response, 200, DirectCast(result, Byte()), "application/octet-stream")
            ElseIf TypeOf result Is String Then
                Await Send(response, 200, Text.Encoding.UTF8.GetBytes(DirectCast(result, String)), "text/plain; charset=utf-8")
            Else
                Await Send(response, 200, Text.Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(result)), "application/json; charset=utf-8")
            End If
            Console.WriteLine("{0} {1} -> {2}", request.HttpMethod, request.Url.PathAndQuery, response.StatusCode)
        Catch ex As Exception
            Console.WriteLine("{0} {1} -> 500 {2}", request.HttpMethod, request.Url.PathAndQuery, ex.Message)
            Try
                Send(response, 500, Text.Encoding.UTF8.GetBytes(ex.Message), "text/plain; charset=utf-8").Wait()
            Catch
            End Try
        End Try
    End Function

    Private Class Reply
        Public Status As Integer
        Public Body As Byte()
        Public ContentType As String = "text/plain; charset=utf-8"
        Public Sub New(status As Integer, Optional message As String = "")
            Me.Status = status
            Body = Text.Encoding.UTF8.GetBytes(message)
        End Sub
    End Class

    Private Async Function Send(response As HttpListenerResponse, status As Integer, body As Byte(), contentType As String) As Task
        response.StatusCode = status
        response.ContentType = contentType
        response.ContentLength64 = body.Length
        Await response.OutputStream.WriteAsync(body, 0, body.Length)
        response.Close()
    End Function

    Private Async Function ReadBody(request As HttpListenerRequest) As Task(Of Byte())
        Using ms As New MemoryStream()
            Await request.InputStream.CopyToAsync(ms)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>Answers one request: an object to send as JSON, a String, bytes or a Reply.</summary>
    Private Async Function Route(request As HttpListenerRequest, p As String()) As Task(Of Object)
        Dim method = request.HttpMethod
        Dim first = p(0)
        Dim central = {"ping", "system", "file", "tasks", "produitro"}.Contains(first)
        ' Licence server requests (authenticate, log, backup/..., productkey/..., cartecadeau/..., installer,
        ' account, ws/...), WebSocket upgrades included: always refused.
        If Not central Then
            Return New Reply(401, JsonConvert.SerializeObject(New With {.Code = 5, .Message = "Licence refusée par le serveur d'activation"})) With {.ContentType = "application/json"}
        End If
        If first = "ping" Then Return "pong"
        Dim path = String.Join("/", p)
        If path = "system/hostname" Then Return Options("hostname")
        If path = "system/security/certificate" AndAlso method = "GET" Then Return Tls.Certificate.RawData
        If request.Headers("X-Authentication-Token") <> Token Then Return New Reply(401, "Jeton d'authentification invalide")

        Select Case True
            Case path = "system/security/authenticate" AndAlso method = "POST"
                Return New Reply(204)
            Case path = "system/security/token" AndAlso method = "DELETE"
                Token = Guid.NewGuid().ToString("N")
                Return Token
            Case path = "system/security/certificate" AndAlso method = "DELETE"
                Tls.MakeCertificate()
                Return New Reply(204)
            Case path = "system/log" AndAlso method = "POST"
                Dim entry = JObject.Parse(Text.Encoding.UTF8.GetString(Await ReadBody(request)))
                SyncLock Logs
                    Logs.Add(entry)
                End SyncLock
                Return New Reply(204)
            Case path = "system/log" AndAlso method = "GET"
                SyncLock Logs
                    Return String.Concat(Logs.Select(Function(l) l.ToString(Formatting.None)))
                End SyncLock
            Case path = "system/backup"
                Return Backup(method, request.QueryString("name"))
            Case path = "system/connectionstring"
                If Options("sql") Is Nothing Then Return New Reply(404, "Pas de chaîne de connexion")
                Return Options("sql")
            Case path = "system/update" AndAlso method = "POST"
                ' An update is fetched from the licence server, which refuses it.
                Return StartTask(Function(c) Task.FromException(Of Object)(New Exception("Mise à jour refusée par le serveur d'activation")))
            Case path = "system/service/stop" AndAlso method = "POST"
                Return StartTask(Async Function(c)
                                     Await Task.Delay(200)
                                     Dim unused = Task.Delay(500).ContinueWith(Sub(t) Environment.Exit(0))
                                     Return Nothing
                                 End Function)
            Case path = "system/service/restart" AndAlso method = "POST"
                Return StartTask(Async Function(c)
                                     Await Task.Delay(200)
                                     Listener.Close()
                                     StartListener()
                                     Return Nothing
                                 End Function)
            Case first = "tasks" AndAlso p.Length = 2
                Dim info As ServerTaskInfo = Nothing
                If Not Tasks.TryGetValue(CInt(p(1)), info) Then Return New Reply(404, "Tâche inconnue")
                If method = "DELETE" Then info.Cancel.Cancel() : Return New Reply(204)
                Return info
            Case first = "file"
                Return Await FileRequest(request, p)
            Case path = "produitro/train"
                Return Await Train(method)
            Case first = "produitro" AndAlso p.Length = 3 AndAlso p(1) = "photo" AndAlso method = "POST"
                Dim folder = Directory.CreateDirectory(IO.Path.Combine(Options("files"), "produitro", p(2)))
                File.WriteAllBytes(IO.Path.Combine(folder.FullName, Guid.NewGuid().ToString() & ".png"), Await ReadBody(request))
                Return New Reply(204)
            Case path = "produitro" AndAlso method = "PUT"
                Dim f = Features(Await ReadBody(request))
                ' One score per trained product: closer mean colours give a score nearer to 1.
                Return Trained.Select(Function(t) CDec(1 / (1 + Math.Sqrt(Enumerable.Range(0, 3).Sum(Function(i) (t(i) - f(i)) ^ 2))))).ToArray()
        End Select
        Return New Reply(404, "Ressource inconnue: " & path)
    End Function

    Private Function StartTask(work As Func(Of CancellationToken, Task(Of Object))) As Integer
        Dim info As New ServerTaskInfo()
        SyncLock Tasks
            info.ID = Tasks.Count + 1
            Tasks(info.ID) = info
        End SyncLock
        Task.Run(Function() work(info.Cancel.Token)).ContinueWith(
            Sub(t)
                If info.Cancel.IsCancellationRequested OrElse t.IsCanceled Then
                    info.Status = 2
                ElseIf t.IsFaulted Then
                    info.ErrorMessage = t.Exception.GetBaseException().Message
                    info.Status = 3
                Else
                    info.Result = t.Result
                    info.Status = 1
                End If
            End Sub)
        Return info.ID
    End Function

    Private Function BackupFile(name As String) As String
        Return Path.Combine(Options("data"), "backups", name & ".bak")
    End Function

    Private Function Backup(method As String, name As String) As Object
        If method = "GET" Then
            Return New DirectoryInfo(Path.Combine(Options("data"), "backups")).GetFiles("*.bak").Select(
                Function(f) New With {.Name = IO.Path.GetFileNameWithoutExtension(f.Name), .CreationDate = f.CreationTime, .Version = CStr(Nothing), .Auto = False}).ToList()
        End If
        If String.IsNullOrEmpty(name) Then Return New Reply(400, "Nom de sauvegarde manquant")
        Dim file = BackupFile(name)
        Select Case method
            Case "DELETE"
                If Not IO.File.Exists(file) Then Return New Reply(404, "Sauvegarde inconnue: " & name)
                IO.File.Delete(file)
                Return New Reply(204)
            Case "POST"
                Return StartTask(Function(c) RunSql("BACKUP DATABASE [{0}] TO DISK = @file WITH INIT", Path.GetFullPath(file), c))
            Case "PUT"
                If Not IO.File.Exists(file) Then Return New Reply(404, "Sauvegarde inconnue: " & name)
                Return StartTask(Function(c) RunSql("RESTORE DATABASE [{0}] FROM DISK = @file WITH REPLACE", Path.GetFullPath(file), c))
        End Select
        Return New Reply(405)
    End Function

    ''' <summary>Runs a backup or restore of the database named by --database on the SQL Server (or its stand-in) of --sql.</summary>
    Private Async Function RunSql(sql As String, file As String, cancel As CancellationToken) As Task(Of Object)
        If Options("sql") Is Nothing Then Throw New Exception("Pas de serveur SQL configuré (--sql)")
        Using connection As New SqlConnection(Options("sql"))
            Await connection.OpenAsync(cancel)
            ' A database name can't be a parameter: it goes in brackets, "]" doubled.
            Using command As New SqlCommand(String.Format(sql, Options("database").Replace("]", "]]")), connection)
                command.Parameters.AddWithValue("@file", file)
                Await command.ExecuteNonQueryAsync(cancel)
            End Using
        End Using
        Return IO.Path.GetFileNameWithoutExtension(file)
    End Function

    Private Async Function FileRequest(request As HttpListenerRequest, p As String()) As Task(Of Object)
        ' file/photo/livraison/{cmd}[/list], file/facture/{id}, file/application?name=, file/installer
        Dim relative = String.Join(Path.DirectorySeparatorChar, p.Skip(1))
        If request.QueryString("name") IsNot Nothing Then relative = Path.Combine(relative, request.QueryString("name"))
        Dim full = Path.Combine(Options("files"), relative)
        If p.Last() = "list" AndAlso request.HttpMethod = "GET" Then
            Dim folder = Path.GetDirectoryName(full)
            Return If(Directory.Exists(folder), Directory.GetFiles(folder).Select(AddressOf Path.GetFileName).ToArray(), New String() {})
        End If
        Select Case request.HttpMethod
            Case "GET"
                If Not File.Exists(full) Then Return New Reply(404, "Fichier inconnu: " & relative)
                Return File.ReadAllBytes(full)
            Case "PUT", "POST"
                Directory.CreateDirectory(Path.GetDirectoryName(full))
                File.WriteAllBytes(full, Await ReadBody(request))
                Return New Reply(204)
        End Select
        Return New Reply(405)
    End Function

    ''' <summary>
    ''' Training: for each product (folder of photos posted to produitro/photo/{id}, in name order),
    ''' the mean colour of its photos; a recognition scores an image against each of them.
    ''' </summary>
    Private Async Function Train(method As String) As Task(Of Object)
        Select Case method
            Case "GET"
                Return Training IsNot Nothing AndAlso Training.Status = 0
            Case "POST"
                If Training Is Nothing OrElse Training.Status <> 0 Then
                    Training = Tasks(StartTask(Function(c)
                                                   Dim root = Directory.CreateDirectory(Path.Combine(Options("files"), "produitro"))
                                                   Dim result As New List(Of Double())
                                                   For Each folder In root.GetDirectories().OrderBy(Function(d) d.Name)
                                                       c.ThrowIfCancellationRequested()
                                                       Dim all = folder.GetFiles().Select(Function(f) Features(File.ReadAllBytes(f.FullName))).ToList()
                                                       result.Add(Enumerable.Range(0, 3).Select(Function(i) If(all.Any(), all.Average(Function(a) a(i)), 0)).ToArray())
                                                   Next
                                                   Trained = result
                                                   Return Task.FromResult(Of Object)(result.Count)
                                               End Function))
                End If
                Return New Reply(204)
            Case "DELETE"
                If Training IsNot Nothing Then Training.Cancel.Cancel()
                Return New Reply(204)
        End Select
        Await Task.Yield()
        Return New Reply(405)
    End Function

    Private Function Features(image As Byte()) As Double()
        Using ms As New MemoryStream(image), bitmap As New Drawing.Bitmap(ms)
            Dim sum(2) As Double
            For y = 0 To bitmap.Height - 1
                For x = 0 To bitmap.Width - 1
                    Dim c = bitmap.GetPixel(x, y)
                    sum(0) += c.R : sum(1) += c.G : sum(2) += c.B
                Next
            Next
            Return sum.Select(Function(s) s / (bitmap.Width * bitmap.Height) / 255).ToArray()
        End Using
    End Function
End Module
