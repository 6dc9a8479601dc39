Option Compare Text

Imports System.Configuration.Install
Imports System.Data.SqlClient
Imports System.IO
Imports System.ServiceProcess
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Installateur
Imports Brivorio.Logging
Imports Brivorio.REST.ServeurActivation
Imports Brivorio.REST.ServeurActivation.Dto
Imports Brivorio.Util

''' <summary>
''' Carries out the installer's work once the wizard's panels have filled InstallationConfig.
''' InstallServer and InstallLauncher each stop running programs, copy embedded files into the
''' install directory, and then record the result in Config. InstallData is loaded once and lists
''' the files and SQL scripts that every step reads. The server path runs in a fixed order: optional
''' SQL Server setup, files, schema scripts, then for a new server the product key, first user and
''' service, and last FinishServer. Progress is split into sub-reporters sized by the file and
''' script counts. WindowsOnly lets service calls be passed over under Mono.
''' </summary>
Module InstallUtil
    Public ReadOnly Property InstallData As InstallData = InstallationConfig.InstallData_Load()

    ''' <summary>
    ''' Installs or updates the central server with what the panels collected. A new server also gets its SQL
    ''' instance when asked, its product key (the licence check), its first user and the store's details.
    ''' </summary>
    Public Sub InstallServer(ByVal progressReporter As ProgressReporter)
        ' Captured before any step, so every isNew check in this run sees the state from before
        ' the install began.
        Dim isNew = Not InstallationConfig.HasInstallationServeur
        EnsureProgramsStopped()
        Dim filesProgress = progressReporter.GetSubProgressReporter(InstallData.ServerFiles.Count)
        Dim scriptsProgress = progressReporter.GetSubProgressReporter(InstallData.SqlScripts.Count)
        ' One unit per file and per script, plus three for the steps outside them, two of which
        ' are stepped by hand below; for example, 40 files and 12 scripts give 55.
        progressReporter.MaxValue = filesProgress.MaxValue + scriptsProgress.MaxValue + 3

        ' Runs only for a new server whose user asked for it, and comes before every database step
        ' that follows.
        If isNew AndAlso InstallationConfig.DoInstallationSQLServer Then InstallSqlServer()
        progressReporter.Increment(1)
        CopyFiles(InstallData.ServerFiles, filesProgress)
        ' Runs for updates too; inside, scripts no newer than the installed version are skipped.
        RunSqlScripts(scriptsProgress)
        ' The product key, user and service are made only for a new server; an update keeps the
        ' existing ones.
        If isNew Then RequestProductKey()
        progressReporter.Increment(1)
        ' Inserts a row, so it needs the schema the scripts have just created.
        If isNew Then CreateServerData()
        If isNew Then InstallService()
        ' Comes last; any exception above aborts before the new version is recorded.
        FinishServer()
        progressReporter.Complete()
    End Sub

    Public Sub InstallLauncher(ByVal progressReporter As ProgressReporter)
        EnsureProgramsStopped()
        Dim filesProgress = progressReporter.GetSubProgressReporter(InstallData.LauncherFiles.Count)
        ' Files plus one unit for the shortcuts and configuration.
        progressReporter.MaxValue = filesProgress.MaxValue + 1

        CopyFiles(InstallData.LauncherFiles, filesProgress)
        CreateShortcuts()
        Log.Information("Finishing up ...")
        ' Written only after the files and shortcuts succeed, so a failed run does not mark the
        ' launcher installed.
        Config.LauncherInstallation.Value = True
        Config.LauncherLocalVersion.Value = InstallData.LauncherVersion
        progressReporter.Complete()
    End Sub

    ''' <summary>
    ''' Stops the central server service and the launcher (which runs every application) before files are replaced.
    ''' </summary>
    Public Sub EnsureProgramsStopped()
        Log.Information("Stopping programs ...")
        WindowsOnly(Sub()
                        Using service = ServeurCentralService.FindServeurCentralServiceController()
                            If service IsNot Nothing AndAlso service.Status <> ServiceControllerStatus.Stopped Then
                                service.Stop()
                                ' Waits with no timeout until the service has stopped, so its
                                ' files are released before the copy.
                                service.WaitForStatus(ServiceControllerStatus.Stopped)
                            End If
                        End Using
                    End Sub)
        ' Matched by process name without extension; WaitForExit ensures the executable is
        ' unlocked before files are replaced.
        For Each program In Process.GetProcessesByName("Lanceur")
            program.Kill()
            program.WaitForExit()
        Next
    End Sub

    ''' <summary>
    ''' The names of this machine's SQL Server instances, as its SQL Server Browser lists them.
    ''' </summary>
    Public Function GetInstalledSqlServerInstances() As String()
        Using browser As New Net.Sockets.UdpClient()
            ' Two-second limit: when no Browser answers, Receive throws SocketException and the
            ' method returns an empty array.
            browser.Client.ReceiveTimeout = 2000
            Try
                ' A one-byte request to UDP port 1434 on this machine only.
                browser.Send({3}, 1, New Net.IPEndPoint(Net.IPAddress.Loopback, 1434))
                ' The reply text after its three-byte header is a semicolon-separated run of
                ' name;value fields.
                Dim fields = Text.Encoding.ASCII.GetString(browser.Receive(Nothing).Skip(3).ToArray()).Split(";"c)
                ' Each InstanceName field is followed by its value, and the range stops one short
                ' so fields(i + 1) stays in bounds. For example,
                ' "ServerName;PC;InstanceName;SQLEXPRESS;;" gives {"SQLEXPRESS"}; Option Compare
                ' Text makes the match case-insensitive.
                Return Enumerable.Range(0, fields.Length - 1).Where(Function(i) fields(i) = "InstanceName").Select(Function(i) fields(i + 1)).ToArray()
            Catch ex As Net.Sockets.SocketException
                Return {}
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Runs the SQL Server setup that ships next to the installer for a new instance, and connects to it as sa.
    ''' </summary>
    Private Sub InstallSqlServer()
        Const instance = "BRIVORIO"
        ' A fresh random sa password per install, kept only in the connection string written
        ' below.
        Dim password = RandomUtil.GenerateAuthenticationToken()
        Log.Information("Installing SQL Server instance {0} ...", instance)
        ' Silent setup from the installer's own folder with SQL authentication and that password;
        ' UseShellExecute False starts the executable directly.
        Dim setup = Process.Start(New ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServerSetup.exe"),
            $"/Q /ACTION=Install /FEATURES=SQLEngine /INSTANCENAME={instance} /SECURITYMODE=SQL /SAPWD=""{password}"" /IACCEPTSQLSERVERLICENSETERMS") With {.UseShellExecute = False})
        setup.WaitForExit()
        ' Any non-zero exit aborts the install before a connection string to a missing instance is
        ' saved.
        If setup.ExitCode <> 0 Then Throw New Exception($"SQL Server setup exited with code {setup.ExitCode}")
        ' Points at the new named instance by machine name and instance, signing in as sa rather
        ' than with Windows login.
        Config.ConnectionString.Value = New SqlConnectionStringBuilder With {
            .DataSource = $"{Environment.MachineName}\{instance}", .IntegratedSecurity = False, .UserID = "sa", .Password = password}.ToString()
        Config.ConnectionString.InitialCatalog = "les3piliers"
    End Sub

    Friend Sub CopyFiles(ByVal files As IEnumerable(Of InstallData.File), ByVal progressReporter As ProgressReporter)
        For Each file In files
            Log.Information("Copying file {0} ...", file.Name)
            Dim target As New FileInfo(Path.Combine(Config.InstallDirectory.Value, file.Name))
            ' Names may contain subfolders; Create makes any that are missing and does nothing if
            ' they exist.
            target.Directory.Create()
            ' FileInfo.Create overwrites an existing file, so an update replaces files in place;
            ' both streams close even if the copy throws.
            Using source = Resources.GetResource(file), output = target.Create()
                source.CopyTo(output)
            End Using
            progressReporter.Increment(1)
        Next
    End Sub

    ''' <summary>
    ''' Runs, in their order, the scripts newer than the installed server (all of them for a new server).
    ''' </summary>
    Friend Sub RunSqlScripts(ByVal progressReporter As ProgressReporter)
        ' One connection serves every script in turn.
        Using connection As New SqlConnection(Context.ConnectionString(String.Empty))
            connection.Open()
            ' Sorted by Order, which the build tool assigns by file name.
            For Each script In InstallData.SqlScripts.OrderBy(Function(s) s.Order)
                ' Only strictly newer scripts run: with 1.0.600 installed, a 1.0.600 script is
                ' skipped and a 1.0.624 one runs. Version ranks Nothing below any version.
                If script.Version > InstallationConfig.InstallationServeurVersion Then
                    Log.Information("Running script {0} ...", script.Name)
                    Using reader As New StreamReader(Resources.GetResource(script))
                        Try
                            SqlScript.Parse(reader.ReadToEnd()).ExecuteScript(connection)
                        Catch ex As SqlException When Not script.FailOnError
                            Log.Warning(ex)
                        End Try
                    End Using
                End If
                ' Skipped scripts are counted too, so the bar reaches its full size.
                progressReporter.Increment(1)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The licence check: a product key for the chosen subscription, asked of the activation server with the
    ''' account given in CompteBrivorio.
    ''' </summary>
    Private Sub RequestProductKey()
        Log.Information("Requesting product key ...")
        Dim client = ServeurActivationClient.I
        ' Signs in first; the object Authenticate yields is disposed once the key has been
        ' obtained.
        Using AsyncUtil.AwaitSync(Function() client.Authenticate(New AccountCredentials(InstallationConfig.ServeurActivationUsername, InstallationConfig.ServeurActivationPassword)))
            Dim subscriptionID = InstallationConfig.SubscriptionID
            ' With no subscription chosen, the parameterless NewProductKey is called; the key is
            ' stored as its text.
            Config.ProductKey.Value = AsyncUtil.AwaitSync(Function() If(subscriptionID.HasValue, client.NewProductKey(subscriptionID.Value), client.NewProductKey())).ToString()
        End Using
        ' The account is saved only after a key was obtained; if either call throws, nothing here
        ' is written.
        Config.ServeurActivationEmail.Value = InstallationConfig.ServeurActivationUsername
        Config.ServeurActivationPassword.Value = InstallationConfig.ServeurActivationPassword
    End Sub

    ''' <summary>
    ''' A new server's first user and store details.
    ''' </summary>
    Friend Sub CreateServerData()
        Log.Information("Creating user {0} ...", InstallationConfig.UtilisateurNom)
        Using Context.OpenBrivorioDB(True)
            ' The first user is an administrator, and only a hash of the password is stored.
            Call New Brivorio.Database.Utilisateur With {
                .Nom = InstallationConfig.UtilisateurNom,
                .Numero = InstallationConfig.UtilisateurNumero,
                .MotDePasse = ChecksumUtil.GetPasswordHash(InstallationConfig.UtilisateurPassword),
                .Admin = True}.Insert()
        End Using
        ' The store details go into Config, not the database.
        Config.NomCommerce.Value = InstallationConfig.NomCommerce
        Config.AdresseSuccursale.Value = InstallationConfig.AdresseSuccursale
        Config.TelSuccursale.Value = InstallationConfig.TelSuccursale
    End Sub

    ''' <summary>
    ''' Registers the central server as a Windows service, the counterpart of UninstallUtil.UninstallService.
    ''' </summary>
    Private Sub InstallService()
        Log.Information("Installing service ...")
        Dim serviceInstaller = New ServiceInstaller() With {
            .ServiceName = "BrivorioServeurCentral", .StartType = ServiceStartMode.Automatic,
            .Parent = New ServiceProcessInstaller() With {.Account = ServiceAccount.LocalSystem}}
        ' ServiceInstaller needs a context: a temporary log file, and an assemblypath naming the
        ' service executable in the install directory.
        serviceInstaller.Context = New InstallContext(Path.GetTempFileName, {})
        serviceInstaller.Context.Parameters("assemblypath") = Path.Combine(Config.InstallDirectory.Value, "ServeurCentral.exe")
        ' Under Mono, which lacks service registration, this is logged and skipped.
        WindowsOnly(Sub() serviceInstaller.Install(New Hashtable()))
    End Sub

    Friend Sub FinishServer()
        Log.Information("Finishing up ...")
        ' Patches receive the version installed before this run, so this must come before the next
        ' line overwrites it.
        Patches.InstallPatchwork.Apply(Config.Version.Value)
        Config.Version.Value = InstallData.Version
        Config.ServerInstallation.Value = True
    End Sub

    Private Sub CreateShortcuts()
        Log.Information("Creating launcher shortcuts ...")
        Dim directories As New List(Of String)
        Dim programs = Environment.GetFolderPath(Environment.SpecialFolder.CommonPrograms)
        Dim desktop = Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory)
        ' Mono has neither folder (empty paths): no shortcuts there.
        If InstallationConfig.RaccourcisMenuDemarrer AndAlso programs <> String.Empty Then directories.Add(Path.Combine(programs, "Brivorio"))
        If InstallationConfig.RaccourcisBureau AndAlso desktop <> String.Empty Then directories.Add(desktop)
        ' Each chosen folder gets the launcher's shortcut plus one per selected application, with
        ' that application's icon.
        For Each directory In directories
            IO.Directory.CreateDirectory(directory)
            LauncherUtil.CreateShortcut(directory)
            For Each application In InstallationConfig.RaccourcisAInstaller
                LauncherUtil.CreateShortcut(application, directory, Brivorio.Util.GUI.ApplicationIcons.GetIcon(application))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Runs a Windows-only framework call (services, access rules); under Mono, which lacks it, goes on past it.
    ''' </summary>
    Friend Sub WindowsOnly(ByVal action As Action)
        Try
            action()
        Catch ex As Exception When TypeOf ex Is NotImplementedException OrElse TypeOf ex Is PlatformNotSupportedException
            Log.Warning(ex)
        End Try
    End Sub
End Module
