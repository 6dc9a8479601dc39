' Checks the client's credentials with the server and requests a fresh authentication token.
Imports System.Drawing.Imaging
Imports System.Net
Imports System.Net.Http
Imports Brivorio.Extensions
Imports Brivorio.Util
Imports Newtonsoft.Json
Imports Brivorio.REST.ServeurCentral.Dto
Imports Brivorio.Logging

Namespace REST.ServeurCentral
Partial Public Class ServeurCentralClient
    Inherits HttpClient

    Public Async Function [Authenticate]() As Task(Of Boolean)
        Dim auth = Await PostAsync("system/security/authenticate", Nothing)
        If auth.IsSuccessStatusCode Then Return True
        If auth.StatusCode = HttpStatusCode.Unauthorized Then Return False

        ' Statuses other than success and 401 go to ResponseAsEmpty, wrapped with Task.FromResult
        ' because it expects a task. If it returns normally, the result is still False.
        Await ResponseAsEmpty(Task.FromResult(auth))

        Return False
    End Function

    Public Async Function RenewAuthenticationToken() As Task(Of String)
        Return Await ResponseAsString(DeleteAsync("system/security/token"))
    End Function

End Class
End Namespace
