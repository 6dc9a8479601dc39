Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Principal
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Logging
Imports Brivorio.REST
Imports Brivorio.REST.ServeurCentral

Namespace Util
Public Module LauncherUtil
    ''' <summary>
    ''' The connection string is fetched synchronously, then only the host in its data source is
    ''' swapped for the configured central host: "db01\INST" with host "srv" becomes "srv\INST".
    ''' Other settings pass through the builder unchanged.
    ''' </summary>
    Public Function GetConnectionString() As String
        Dim cs As String = AsyncUtil.AwaitSync(AddressOf ServeurCentralClient.I.GetConnectionString)
        Dim builder = New SqlConnectionStringBuilder(cs)
        Dim dataSource As String = builder.DataSource
        Dim instanceStart As Integer = dataSource.IndexOf("\"c)
        ' The instance part, backslash included, is kept; a default instance has none.
        builder.DataSource = Config.CentralServerHost.Value & If(instanceStart >= 0, dataSource.Substring(instanceStart), "")
        Return builder.ToString()
    End Function
    ''' <summary>
    ''' The shortcut points at the launcher executable under the install directory and reuses that
    ''' executable as its icon.
    ''' </summary>
    Public Sub CreateShortcut(targetDirectory As String)
        Dim shell = New IWshRuntimeLibrary.WshShell()
        Dim shortcut As IWshRuntimeLibrary.IWshShortcut = shell.CreateShortcut(Path.Combine(targetDirectory, "Lanceur.lnk"))
        shortcut.TargetPath = Path.Combine(Config.InstallDirectory.Value, "Lanceur\Lanceur.exe")
        shortcut.IconLocation = shortcut.TargetPath
        shortcut.Description = "Lanceur Brivorio"
        shortcut.Save()
    End Sub
    ''' <summary>
    ''' Starts the same launcher with the application ID as its only argument. The icon is written
    ''' to a file named after the ID so the shortcut has a path to point at.
    ''' </summary>
    Public Sub CreateShortcut(application As Application, targetDirectory As String, icon As Icon)
        Dim shell = New IWshRuntimeLibrary.WshShell()
        Dim shortcut As IWshRuntimeLibrary.IWshShortcut = shell.CreateShortcut(Path.Combine(targetDirectory, application.Nom & ".lnk"))
        shortcut.TargetPath = Path.Combine(Config.InstallDirectory.Value, "Lanceur\Lanceur.exe")
        shortcut.Arguments = application.ID
        Dim iconFile As New FileInfo(System.IO.Path.Combine(Config.LauncherIconsDir, application.ID & ".ico"))
        ' The icons folder is created if absent, and File.Create overwrites an earlier icon for
        ' the same ID.
        iconFile.Directory.Create()
        Using iconFileStream As FileStream = iconFile.Create()
            icon.Save(iconFileStream)
        End Using
        shortcut.IconLocation = iconFile.FullName
        shortcut.Description = application.Description
        shortcut.Save()
    End Sub

    ''' <summary>
    ''' Doubles embedded quotes, then wraps any argument that is blank or holds a space or quote.
    ''' The arguments a b and c"d become "a b" "c""d", joined by spaces.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Sub SetArguments(startInfo As ProcessStartInfo, ParamArray arguments As String())
        arguments = arguments.Select(Function(a) a.Replace("""", """""")).ToArray()
        arguments = arguments.Select(Function(a) If(String.IsNullOrWhiteSpace(a) Or a.Contains(" ") Or a.Contains(""""), String.Format("""{0}""", a), a)).ToArray()
        startInfo.Arguments = String.Join(" ", arguments)
    End Sub
    ''' <summary>
    ''' Checks the current process's Windows token, so under UAC a non-elevated process gets False
    ''' even for an administrator account.
    ''' </summary>
    Public Function IsAdministrator() As Boolean
        Dim identity = WindowsIdentity.GetCurrent()
        Dim principal = New WindowsPrincipal(identity)
        Return principal.IsInRole(WindowsBuiltInRole.Administrator)
    End Function
    Public Sub InitServicePointManagerSecurityProtocol()
        ' Adds TLS 1.1 and 1.2 to the protocols already enabled instead of replacing them.
        Net.ServicePointManager.SecurityProtocol = Net.ServicePointManager.SecurityProtocol Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
    End Sub
    ''' <summary>
    ''' Trusts the central server's certificate on first use. It is fetched, looked up in the Root
    ''' store, and added or replaced only after the user agrees. The result is True when it already
    ''' matches or is accepted, and False on fetch failure, refusal or a cryptographic error.
    ''' </summary>
    Public Async Function FetchAndSaveCertificate(Optional hostName As String = Nothing) As Task(Of Boolean)
        hostName = If(hostName, Config.CentralServerHost.Value)
        ' Administrators write to the machine-wide Root store, other users to their own.
        Dim storeLocation As StoreLocation = If(IsAdministrator(), StoreLocation.LocalMachine, StoreLocation.CurrentUser)
        Dim store As New X509Store(StoreName.Root, storeLocation)
        Try
            store.Open(OpenFlags.ReadWrite)
            Using client = New ServeurCentralClient(hostName, False)
                Dim status = New With {.Certificate = CType(Nothing, X509Certificate)}
                Try
                    status.Certificate = Await client.GetCertificate()
                Catch ex As Exception
                    Log.MsgBox("Impossible de rapporter le certificat: {0}", ex, LogLevel.Error)
                    Return False
                End Try
                ' The lookup matches by subject text only, so a certificate with the same subject
                ' but a different key is found and then told apart by hash.
                Dim found = (From c As X509Certificate2 In store.Certificates Where c.Subject = status.Certificate.Subject).FirstOrDefault()
                If found Is Nothing Then
                    If MsgBox(String.Format("Faire confiance au certificat envoyé par {0}?", hostName), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                        Return False
                    End If
                    Log.Information("Saving certificate sent by {0}", New String() {hostName})
                    store.Add(New X509Certificate2(status.Certificate))
                Else
                    ' Equal hashes mean this exact certificate is already trusted, so the store is
                    ' left untouched.
                    If status.Certificate.GetCertHash().SequenceEqual(found.GetCertHash()) Then
                        Return True
                    Else
                        Log.Warning("Certificate sent by {0} does not match saved certificate", New String() {hostName})
                        If MsgBox(String.Format("Le certificat envoyé par {0} ne correspond pas au certificat sauvegardé sur ce poste. Faire confiance au nouveau certificat?", hostName), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) <> MsgBoxResult.Yes Then
                            Return False
                        Else
                            Log.Information("Replacing old certificate with new certificate")
                            ' The old entry is removed before the new one is added, so one
                            ' certificate per subject remains from this path.
                            store.Remove(found)
                            store.Add(New X509Certificate2(status.Certificate))
                        End If
                    End If
                End If
                Return True
            End Using
        Catch ex As CryptographicException
            Return False
        Finally
            ' Runs on every path, including the early returns inside the Using block.
            store.Close()
        End Try
    End Function
End Module
End Namespace
