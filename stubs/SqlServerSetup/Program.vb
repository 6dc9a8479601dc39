' A stand-in for the SQL Server setup program that the installer ships (SQL Server's own setup can't run here).
' Called as that setup is, e.g. /Q /ACTION=Install /INSTANCENAME=BRIVORIO /SECURITYMODE=SQL /SAPWD=secret, it
' "installs" the named instance by starting the SQL Server stand-in (SqlServerStub.exe, next to this program) as
' that instance (on a free loopback port) with the sa login it is given, its databases in a folder of its own, and
' returns once the instance answers a SQL Server Browser request (UDP 1434) for its name.
Imports System.Net
Imports System.Net.Sockets

Module Program
    Function Main(args As String()) As Integer
        Dim options = args.Where(Function(a) a.StartsWith("/") AndAlso a.Contains("=")).ToDictionary(
            Function(a) a.Substring(1, a.IndexOf("="c) - 1).ToUpperInvariant(), Function(a) a.Substring(a.IndexOf("="c) + 1))
        If Not options.ContainsKey("INSTANCENAME") OrElse Not options.ContainsKey("SAPWD") Then
            Console.Error.WriteLine("usage: SqlServerSetup.exe /ACTION=Install /INSTANCENAME=NAME /SECURITYMODE=SQL /SAPWD=PASSWORD")
            Return 1
        End If
        Dim instance = options("INSTANCENAME")
        Dim data = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SqlServerStub", instance)
        Directory.CreateDirectory(data)
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Dim stub = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServerStub.exe")
        Process.Start(New ProcessStartInfo(stub, $"--instance {instance} --port {port} --data ""{data}"" --sysadmin ""sa:{options("SAPWD")}""") With {.UseShellExecute = False})

        ' Installed once the instance answers a SQL Server Browser request for its name.
        Dim request = {CByte(4)}.Concat(Text.Encoding.ASCII.GetBytes(instance)).ToArray()
        For attempt = 1 To 60
            Using browser As New UdpClient()
                browser.Client.ReceiveTimeout = 500
                Try
                    browser.Send(request, request.Length, New IPEndPoint(IPAddress.Loopback, 1434))
                    If browser.Receive(Nothing).Length > 3 Then Return 0
                Catch ex As SocketException
                    Threading.Thread.Sleep(500)
                End Try
            End Using
        Next
        Console.Error.WriteLine("SQL Server instance {0} did not start", instance)
        Return 1
    End Function
End Module
