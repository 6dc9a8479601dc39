' A stand-in for SQL Server (not the real server): it listens on 127.0.0.1 only, speaks the part of TDS that
' System.Data.SqlClient and System.Data.Linq use, answers SQL Server Browser requests on UDP 1434 and runs the
' T-SQL it receives on SQLite files, one per database, in the data folder given on its command line.
'
' mono SqlServerStub.exe --data DIR [--instance NAME] [--port 1433] [--port 1202 ...]
'      --sysadmin USER:PASSWORD [--login USER:PASSWORD ...] [--schema FOLDER_OF_SQL_SCRIPTS]
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Public DataDir As String
    Public InstanceName As String = "MSSQLSERVER"
    Public ReadOnly Ports As New List(Of Integer)
    ReadOnly Registry As String = Path.Combine(Path.GetTempPath(), "SqlServerStub.instances")
    ''' <summary>Login name -> (password, is sysadmin).</summary>
    Public ReadOnly Logins As New Dictionary(Of String, Tuple(Of String, Boolean))(StringComparer.OrdinalIgnoreCase)

    Function Main(args As String()) As Integer
        Dim schema As String = Nothing
        For i = 0 To args.Length - 2 Step 2
            Dim v = args(i + 1)
            Select Case args(i)
                Case "--data" : DataDir = Path.GetFullPath(v)
                Case "--instance" : InstanceName = v
                Case "--port" : Ports.Add(CInt(v))
                Case "--schema" : schema = v
                Case "--sysadmin", "--login"
                    Dim p = v.Split({":"c}, 2)
                    Logins(p(0)) = Tuple.Create(If(p.Length > 1, p(1), ""), args(i) = "--sysadmin")
            End Select
        Next
        If DataDir Is Nothing Then Console.Error.WriteLine("--data DIR is required") : Return 2
        If Ports.Count = 0 Then Ports.Add(1433)
        Directory.CreateDirectory(DataDir)
        If schema IsNot Nothing AndAlso Not Engine.RunScripts(schema) Then Return 1
        Dim served As New List(Of Integer)
        For Each p In Ports
            Dim l As New TcpListener(IPAddress.Loopback, p)
            Try
                l.Start()
            Catch ex As SocketException When p <> Ports(0)
                Console.Error.WriteLine($"port {p} not served: {ex.Message}")
                Continue For
            End Try
            Dim t As New Thread(Sub() AcceptLoop(l)) With {.IsBackground = True}
            t.Start()
            served.Add(p)
        Next
        ' Several stand-ins may share UDP 1434: each one lists its instance here, and any of them answers for all.
        Directory.CreateDirectory(Registry)
        File.WriteAllText(Path.Combine(Registry, InstanceName.ToUpperInvariant()), $"{Ports(0)} {Process.GetCurrentProcess().Id}")
        Dim b As New Thread(AddressOf Browser) With {.IsBackground = True}
        b.Start()
        Console.WriteLine($"SQL Server stand-in: instance {InstanceName} on 127.0.0.1 port(s) {String.Join(",", served)}, data {DataDir}")
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

    Sub AcceptLoop(l As TcpListener)
        Do
            Dim c = l.AcceptTcpClient()
            Dim t As New Thread(Sub() Call New TdsSession(c).Run()) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    ''' <summary>SQL Server Browser (SSRP): CLNT_UCAST_INST (4) names one instance, CLNT_BCAST_EX/UCAST_EX (2, 3) ask for all.</summary>
    Sub Browser()
        Dim u As New UdpClient()
        Try
            u.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
            u.Client.Bind(New IPEndPoint(IPAddress.Loopback, 1434))
        Catch ex As SocketException
            Console.Error.WriteLine("SQL Server Browser: UDP 1434 unavailable: " & ex.Message)
            Return
        End Try
        Do
            Dim from As New IPEndPoint(IPAddress.Any, 0)
            Dim req = u.Receive(from)
            If req.Length = 0 Then Continue Do
            Dim asked = Encoding.ASCII.GetString(req, 1, req.Length - 1).TrimEnd(ChrW(0))
            If req(0) <> 4 AndAlso req(0) <> 2 AndAlso req(0) <> 3 Then Continue Do
            Dim text = ""
            For Each f In Directory.GetFiles(Registry)
                Dim portPid = File.ReadAllText(f).Split(" "c), name = Path.GetFileName(f)
                If Not Directory.Exists("/proc/" & portPid(1)) OrElse (req(0) = 4 AndAlso Not name.Equals(asked, StringComparison.OrdinalIgnoreCase)) Then Continue For
                text &= $"ServerName;{Dns.GetHostName()};InstanceName;{name};IsClustered;No;Version;{Engine.Version};tcp;{portPid(0)};;"
            Next
            If text = "" Then Continue Do
            Dim body = Encoding.ASCII.GetBytes(text)
            Dim resp = New Byte(body.Length + 2) {}
            resp(0) = 5
            BitConverter.GetBytes(CUShort(body.Length)).CopyTo(resp, 1)
            body.CopyTo(resp, 3)
            u.Send(resp, resp.Length, from)
        Loop
    End Sub
End Module
