' Fetches the server's certificate as raw bytes and builds an X509Certificate from them. A new
' certificate is requested by sending DELETE to the same path.
Imports System.IO
Imports System.Net.Http
Imports System.Security.Cryptography.X509Certificates

Namespace REST.ServeurCentral
Partial Public Class ServeurCentralClient
    Inherits HttpClient

    Public Async Function GetCertificate() As Task(Of X509Certificate)
        Using stream As Stream = Await ResponseAsStream(GetAsync("system/security/certificate"))
            Dim ms As New MemoryStream()
            Await stream.CopyToAsync(ms)
            ' ToArray copies the whole buffer whatever the position, so no rewind is needed.
            Return New X509Certificate(ms.ToArray())
        End Using
    End Function

    Public Async Function RenewCertificate() As Task
        Await ResponseAsEmpty(DeleteAsync("system/security/certificate"))
    End Function
End Class
End Namespace
