' Wraps the activation server's REST API in an HttpClient subclass, usually reached through the
' shared instance I. The base address is built once from configuration, and each endpoint method
' turns a path and query into a request whose response goes through the Util helpers. Authenticate
' and Deauthenticate share a counter and the X-Login-Token default header. Nested sessions
' therefore reuse one login, and the server logout happens when the last session is disposed.
' Calls that touch the product key read it from Config each time, so they follow whatever key is
' currently configured.
Imports System.Net.Http
Imports Brivorio.Configuration
Imports Brivorio.Util

Namespace REST.ServeurActivation
Public Class ServeurActivationClient
    Inherits HttpClient

    Public Function New2FAToken() As Task(Of String)
        ' The configured product key is passed as the note argument of the three-argument
        ' overload.
        Return New2FAToken(Config.GetAccountCredentials(), Config.ProductKey.Value)
    End Function
    Public Function New2FAToken(credentials As Dto.AccountCredentials) As Task(Of String)
        ' The note is the OS version text followed by the machine name in parentheses.
        Dim note = Environment.OSVersion.ToString()
        note += $" ({Environment.MachineName})"
        Return Me.New2FAToken(credentials, note)
    End Function

#Region "Singleton"
    Private Shared _Instance As ServeurActivationClient = Nothing
    ''' <summary>
    ''' The instance is created lazily on first read and then kept, so its headers and
    ''' authentication counter are shared by all callers using I.
    ''' </summary>
    Public Shared ReadOnly Property I() As ServeurActivationClient
        Get
            If _Instance Is Nothing Then
                _Instance = New ServeurActivationClient
            End If
            Return _Instance
        End Get
    End Property

#End Region

    Public Sub New()
        Me.New(GetUri())
    End Sub

    Public Sub New(uri As Uri)
        Me.BaseAddress = uri
    End Sub

    Private Shared Function GetUri() As Uri
        ' The secure flag picks the scheme and port together: true gives https on 1205, false or
        ' unset gives http on 1204. The host comes from Config.ServeurActivationHost.
        Dim uri = New UriBuilder()
        If Config.ServeurActivationSecure.TryGetValueOrDefault() Then
            uri.Scheme = "https"
            uri.Port = 1205
        Else
            uri.Scheme = "http"
            uri.Port = 1204
        End If
        uri.Host = Config.ServeurActivationHost.TryGetValueOrDefault()
        Return uri.Uri
    End Function

    Private ReadOnly Property ProductKey As String
        Get
            Return Config.ProductKey.Value
        End Get
    End Property

    ''' <summary>
    ''' Authenticate returns this as the handle for one level of login, so that a Using block undoes
    ''' exactly one Authenticate call when it ends.
    ''' </summary>
    Private Class Session
        Implements IDisposable

        Public Property Client As ServeurActivationClient

        Public Sub New(client As ServeurActivationClient)
            Me.Client = client
        End Sub

        ''' <summary>
        ''' Dispose cannot be awaited by the Using block, so failures from Deauthenticate are caught
        ''' and logged here instead of escaping.
        ''' </summary>
        Public Async Sub Dispose() Implements IDisposable.Dispose
            Try
                Await Client.Deauthenticate()
            Catch ex As Exception
                Logging.Log.Warning("Error deauthenticating", ex)
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Counts the open sessions. Only the transition from 0 performs a login, and only the drop
    ''' back to 0 or below performs a logout.
    ''' </summary>
    Private AuthenticateCount As Integer = 0
    Public Function Authenticate() As Task(Of IDisposable)
        Return Authenticate(Config.GetAccountCredentials())
    End Function

    ''' <summary>
    ''' The credentials are posted as JSON with the note in the query, and the response body is
    ''' returned as the token string.
    ''' </summary>
    Public Async Function New2FAToken(credentials As Dto.AccountCredentials, note As String) As Task(Of String)
        Dim query = Util.BuildQuery("authenticate/2fa",
                                    "note", note)
        Return Await Util.ResponseAsString(Me.PostAsync(query,
                                                        New JsonContent(credentials)))
    End Function
    Public Async Function Is2FATokenValid(token As String) As Task(Of Boolean)
        Return Await Util.Response(Of Boolean)(Me.GetAsync($"authenticate/2fa/{token}/valid"))
    End Function
    Public Async Function Delete2FAToken(token As String) As Task
        Await Util.ResponseAsEmpty(Me.DeleteAsync($"authenticate/2fa/{token}"))
    End Function
    Public Async Function Authenticate(credentials As Dto.AccountCredentials) As Task(Of IDisposable)
        ' With nested calls the count goes 0→1 (login, header set), then 1→2 (no request).
        ' Disposing the sessions takes it 2→1 (nothing), then 1→0 (DELETE sent, header removed).
        If AuthenticateCount = 0 Then
            Dim json = New JsonContent(credentials)
            Dim token = Await Util.ResponseAsString(Me.PostAsync("authenticate", json))
            ' Removing the header first keeps a second value from piling up next to a leftover
            ' token.
            Me.DefaultRequestHeaders.Remove("X-Login-Token")
            Me.DefaultRequestHeaders.Add("X-Login-Token", token)
        End If
        AuthenticateCount += 1
        Return New Session(Me)
    End Function

    ''' <summary>
    ''' This only works while a session holds the header. HttpHeaders.GetValues throws when
    ''' X-Login-Token is absent.
    ''' </summary>
    Public Function GetAuthToken() As String
        Return Me.DefaultRequestHeaders.GetValues("X-Login-Token").First()
    End Function

    Public Async Function Deauthenticate() As Task
        AuthenticateCount -= 1
        ' The check uses <= 0 rather than = 0, so a call without a matching Authenticate still
        ' sends the logout and clears the header.
        If AuthenticateCount <= 0 Then
            Await Util.ResponseAsEmpty(Me.DeleteAsync("authenticate"))
            Me.DefaultRequestHeaders.Remove("X-Login-Token")
        End If
    End Function

    Public Async Function IsAuthenticated() As Task(Of Boolean)
        Return Await Util.Response(Of Boolean)(Me.GetAsync("authenticate"))
    End Function

    ''' <summary>
    ''' A successful login counts as valid, and the Using block logs out again at once. A 400
    ''' HttpException is read as rejected credentials, and any other status is rethrown.
    ''' </summary>
    Public Async Function IsValidCredentials(credentials As Dto.AccountCredentials) As Task(Of Boolean)
        Try
            Using session = Await Me.Authenticate(credentials)
                Return True
            End Using
        Catch ex As Web.HttpException
            If ex.GetHttpCode() = 400 Then
                Return False
            Else
                Throw
            End If
        End Try
    End Function

    Public Async Function GetBackups() As Task(Of List(Of ServeurCentral.Dto.Backup))
        Return Await Me.GetBackups(Me.ProductKey)
    End Function

    Public Async Function GetBackups(productKey As String) As Task(Of List(Of ServeurCentral.Dto.Backup))
        Return Await Util.Response(Of List(Of ServeurCentral.Dto.Backup))(Me.GetAsync($"backup/{productKey}"))
    End Function

    Public Async Function GetBackup(name As String, file As IO.FileInfo, progress As ProgressReporter) As Task
        Await Me.GetBackup(Me.ProductKey, name, file, progress)
    End Function
    Public Async Function GetBackup(productKey As String, name As String, file As IO.FileInfo, progress As ProgressReporter) As Task
        Await Util.GetAsyncToFile(Me, $"backup/{productKey}/{name}", file, progress)
    End Function

    ''' <summary>
    ''' A missing reporter is replaced with a fresh one so StreamContentWithProgress always receives
    ''' an instance. The key is read from Config here, not from the ProductKey property.
    ''' </summary>
    Public Async Function PutBackup(name As String, file As IO.FileInfo, progress As ProgressReporter) As Task
        If progress Is Nothing Then
            progress = New ProgressReporter
        End If
        ' Need to make sure stream is disposed (and closed)
        Using stream = file.OpenRead()
            Dim content = New StreamContentWithProgress(stream, progress, 1000000)
            Await Util.ResponseAsEmpty(Me.PutAsync($"backup/{Config.ProductKey.Value}/{name}", content))
        End Using
    End Function

    Public Async Function DeleteBackup(name As String) As Task
        Await Util.ResponseAsEmpty(Me.DeleteAsync($"backup/{Config.ProductKey.Value}/{name}"))
    End Function

    ''' <summary>
    ''' The file body is streamed without progress reporting, under a path keyed by product key and
    ''' transaction GUID.
    ''' </summary>
    Public Async Function PutFactureFournisseur(transactionID As Guid, file As IO.FileInfo) As Task
        Using stream = file.OpenRead()
            Await Util.ResponseAsEmpty(
                Me.PutAsync($"backup/facturefourn/{Config.ProductKey.Value}/{transactionID}",
                            New StreamContent(stream)))
        End Using
    End Function

    ''' <summary>
    ''' With no arguments, this downloads to BrivorioActivation.bak in the data directory, with no
    ''' progress reporting.
    ''' </summary>
    Public Async Function GetBackup() As Task
        Dim name = IO.Path.Combine(Config.BrivorioDataDir, "BrivorioActivation.bak")
        ' The request goes to "backup" with no product key or name in the path.
        Await Util.GetAsyncToFile(Me, "backup", name.AsFileInfo(), Nothing)
    End Function


#Region "Installer"
    Public Function GetInstaller(progress As ProgressReporter) As Task
        Return GetInstaller(Config.InstallerFile, progress)
    End Function

    Public Async Function GetInstaller(installerFile As String, progress As ProgressReporter) As Task
        Await Util.GetAsyncToFile(Me, "installer", installerFile.AsFileInfo, progress)
    End Function

    Public Async Function GetInstallerVersion() As Task(Of Version)
        ' The response text is parsed directly by Version, so a body that is not a version string
        ' makes the constructor throw.
        Return New Version(Await Util.ResponseAsString(Me.GetAsync("installer/version")))
    End Function

    Public Async Function PostInstaller(installerFile As String, signature As Byte(), progressReporter As ProgressReporter) As Task
        Try
            ' The signature is attached as a default header for this one upload. The Finally block
            ' removes it so that later requests on this shared client do not carry it, even if the
            ' upload fails.
            DefaultRequestHeaders.Add("Signature", Serialization.Serialization.Serialize(signature))
            ' Need to make sure stream is disposed (and closed)
            Using stream = New IO.FileStream(installerFile, IO.FileMode.Open, IO.FileAccess.Read)
                Dim content = New StreamContentWithProgress(stream, progressReporter, 1000000)
                Await Util.ResponseAsEmpty(Me.PostAsync("installer", content))
            End Using
        Finally
            DefaultRequestHeaders.Remove("Signature")
        End Try
    End Function

    Public Async Function GetInstallerResourceList() As Task(Of List(Of Dto.InstallerResource))
        Return Await Util.Response(Of List(Of Dto.InstallerResource))(Me.GetAsync("installer/resource/list"))
    End Function

    ''' <summary>
    ''' A resource is identified by type, name, version and checksum in the query string.
    ''' GetInstallerResource and PutInstallerResource build the same query, so both address the same
    ''' entry.
    ''' </summary>
    Private Function BuildInstallerResourceQuery(url As String, resource As Installateur.IInstallerResource) As String
        Return Util.BuildQuery(url,
                               "type", resource.Type,
                               "name", resource.Name,
                               "version", resource.Version.ToString(),
                               "checksum", resource.Checksum)
    End Function

    Public Async Function GetInstallerResource(resource As Installateur.IInstallerResource) As Task(Of IO.Stream)
        Return Await Util.ResponseAsStream(Me.GetAsync(BuildInstallerResourceQuery("installer/resource", resource)))
    End Function

    Public Async Function PutInstallerResource(resource As Installateur.IInstallerResource, file As IO.FileInfo) As Task
        Using fileStream = file.OpenRead()
            Await Util.ResponseAsEmpty(Me.PutAsync(BuildInstallerResourceQuery("installer/resource", resource),
                                                   New StreamContent(fileStream)))
        End Using
    End Function

#End Region
#Region "ProductKey"
    Public Async Function GetProductInfos() As Task(Of Dto.ProductInfo())
        Return Await Util.Response(Of Dto.ProductInfo())(Me.GetAsync("productkey/list"))
    End Function
    Public Async Function GetAvailableSubscriptions() As Task(Of Dto.Subscription())
        Return Await Util.Response(Of Dto.Subscription())(Me.GetAsync("productkey/subscriptions"))
    End Function
    Public Function NewProductKey() As Task(Of Activation.ProductKey)
        Return NewProductKeyRequest("productkey/new")
    End Function

    ''' <summary>
    ''' Each overload only changes which query parameters are added to "productkey/new". All of them
    ''' share NewProductKeyRequest.
    ''' </summary>
    Public Function NewProductKey(subscription_id As Long) As Task(Of Activation.ProductKey)
        Return NewProductKeyRequest(Util.BuildQuery("productkey/new",
                                                    "subscription_id", subscription_id))
    End Function
    Public Function NewProductKey(note As String) As Task(Of Activation.ProductKey)
        Return NewProductKeyRequest(Util.BuildQuery("productkey/new",
                                                    "note", note))
    End Function
    Public Function NewProductKey(subscription_id As Long, note As String) As Task(Of Activation.ProductKey)
        Return NewProductKeyRequest(Util.BuildQuery("productkey/new",
                                                    "note", note,
                                                    "subscription_id", subscription_id))
    End Function
    Private Async Function NewProductKeyRequest(request As String) As Task(Of Activation.ProductKey)
        ' The POST has no body, and the returned text is wrapped directly in an
        ' Activation.ProductKey.
        Dim key = Await Util.ResponseAsString(Me.PostAsync(request, Nothing))
        Dim productKey = New Activation.ProductKey(key)
        Return productKey
    End Function

    Public Async Function RenewProductKey() As Task(Of Byte())
        Dim request = $"productkey/{Me.ProductKey}/renew"
        ' When a stored renewal exists, its nonce is serialized into the query. Otherwise the
        ' renew request goes out without a nonce.
        Dim renewal = Activation.ProductKeyRenewalString.Load()
        If renewal IsNot Nothing Then
            request = Util.BuildQuery(request,
                                      "nonce", Serialization.Serialization.Serialize(Of Byte())(renewal.Nonce))
        End If
        Dim json = Await Util.ResponseAsString(Me.PostAsync(request, Nothing))
        ' The response is JSON for a byte array and is deserialized before being returned.
        Return Serialization.Serialization.DeserializeArray(Of Byte)(json)
    End Function
    ''' <summary>
    ''' This runs as an Async Sub, so callers cannot wait on it. Any failure, including login, is
    ''' logged as a warning and not raised.
    ''' </summary>
    Public Async Sub SendProductInfo()
        Try
            Using session = Await Me.Authenticate()
                Await Util.ResponseAsEmpty(Me.PutAsync($"productkey/{Me.ProductKey}/info", New JsonContent(Dto.ProductInfo.Create)))
            End Using
        Catch ex As Exception
            Logging.Log.Warning(ex)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' The target account's email and password are posted as JSON to the transfer endpoint of the
    ''' current product key.
    ''' </summary>
    Public Async Function TransferTo(username As String, password As String) As Task
        Dim credentials = New Dto.AccountCredentials() With {
            .Email = username,
            .Password = password
        }
        Await Util.ResponseAsEmpty(Me.PostAsync($"productkey/{Me.ProductKey}/transfer",
                                                New JsonContent(credentials)))
    End Function

    ''' <summary>
    ''' The query text is sent as the q parameter, and the CSV response is split into rows of string
    ''' fields.
    ''' </summary>
    Public Async Function RunQuery(productkey As String, query As String) As Task(Of IEnumerable(Of IEnumerable(Of String)))
        query = Util.BuildQuery($"productkey/{productkey}/query", "q", query)
        Dim response = Await Util.ResponseAsString(Me.GetAsync(query))
        Return CSVUtil.FromCSV(response)
    End Function


    Public Async Function PostLog(logEntry As ServeurCentral.Dto.LogEntry) As Task
        Await Util.ResponseAsEmpty(Me.PostAsync("log",
                                                New JsonContent(logEntry)))
    End Function

    Public Async Function OpenWebSocket() As Task(Of WebSocket.BrivorioWebSocketClient)
        Dim socket As WebSocket.BrivorioWebSocketClient
        Dim builder = New UriBuilder
        ' The text replacement maps the scheme: "http" becomes "ws" and "https" becomes "wss". The
        ' host and port are kept from the REST base address.
        builder.Scheme = Me.BaseAddress.Scheme.Replace("http", "ws")
        builder.Host = Me.BaseAddress.Host
        builder.Port = Me.BaseAddress.Port
        builder.Path = $"ws/{Me.ProductKey}"
        ' The login token is handed to the socket before connecting. The session ends after the
        ' socket's own Authenticate; if no outer session is open, that also ends the REST login.
        Using session = Await Me.Authenticate()
            socket = New WebSocket.BrivorioWebSocketClient
            socket.SetAuthToken(Me.GetAuthToken())
            Await socket.Connect(builder.Uri)
            Await socket.Authenticate()
        End Using
        Return socket
    End Function

End Class
End Namespace
