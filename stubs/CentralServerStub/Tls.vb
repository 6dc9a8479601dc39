' Part of the stand-in for the central server: its HTTPS port. A self-made certificate (CN and IP 127.0.0.1,
' kept in a .pfx) and a TLS front that hands each connection's plain bytes to the stand-in's HTTP port.
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Module Tls
    Public Property Certificate As X509Certificate2
    Private PfxFile As String

    Public Sub Start(address As IPAddress, securePort As Integer, plainPort As Integer, pfx As String)
        PfxFile = pfx
        If File.Exists(PfxFile) Then Certificate = New X509Certificate2(PfxFile, "", X509KeyStorageFlags.Exportable) Else MakeCertificate()
        Dim listener As New TcpListener(address, securePort)
        listener.Start()
        Task.Run(Async Function()
                     Do
                         Dim client = Await listener.AcceptTcpClientAsync()
                         Dim unused = Forward(client, address, plainPort)
                     Loop
                 End Function)
    End Sub

    Public Sub MakeCertificate()
        Dim rsa As New RSACryptoServiceProvider(2048)
        Dim builder As New Mono.Security.X509.X509CertificateBuilder(3) With {
            .SerialNumber = {CByte(1)}.Concat(Guid.NewGuid().ToByteArray()).ToArray(), ' a positive DER integer, its first byte 1
            .IssuerName = "CN=127.0.0.1",
            .SubjectName = "CN=127.0.0.1",
            .SubjectPublicKey = rsa,
            .NotBefore = Date.UtcNow.AddDays(-1),
            .NotAfter = Date.UtcNow.AddYears(5),
            .Hash = "SHA256"}
        builder.Extensions.Add(New Mono.Security.X509.Extensions.SubjectAltNameExtension(Nothing, {"127.0.0.1", "localhost"}, {"127.0.0.1"}, Nothing))
        Dim p12 As New Mono.Security.X509.PKCS12() With {.Password = ""}
        p12.AddCertificate(New Mono.Security.X509.X509Certificate(builder.Sign(rsa)))
        p12.AddPkcs8ShroudedKeyBag(rsa)
        File.WriteAllBytes(PfxFile, p12.GetBytes())
        Certificate = New X509Certificate2(PfxFile, "", X509KeyStorageFlags.Exportable)
    End Sub

    Private Async Function Forward(client As TcpClient, address As IPAddress, plainPort As Integer) As Task
        Using plain As New TcpClient()
            Try
                Dim tls As New SslStream(client.GetStream())
                Await tls.AuthenticateAsServerAsync(Certificate)
                Await plain.ConnectAsync(address, plainPort)
                Dim inner = plain.GetStream()
                Await Task.WhenAny(Pump(tls, inner), Pump(inner, tls))
            Catch ex As Exception
                Console.WriteLine("TLS: " & ex.Message)
            Finally
                client.Close()
            End Try
        End Using
    End Function

    Private Async Function Pump(source As Stream, destination As Stream) As Task
        Dim buffer(16383) As Byte
        Do
            Dim n = Await source.ReadAsync(buffer, 0, buffer.Length)
            If n = 0 Then Exit Do
            Await destination.WriteAsync(buffer, 0, n)
            Await destination.FlushAsync()
        Loop
    End Function
End Module
