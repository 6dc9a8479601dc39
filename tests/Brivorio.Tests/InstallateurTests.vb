Imports System.Windows.Forms
Imports Brivorio.Configuration
Imports Brivorio.Util
Imports Brivorio.Util.GUI
Imports Installateur

''' <summary> The installer's wizard and its install steps. </summary>
Public Class InstallateurTests

    ''' <summary>
    ''' A bare wizard whose first panel the test sets through the public field, so a single panel
    ''' can be shown on its own.
    ''' </summary>
    Private Class Wizard
        Inherits Assistant
        Public First As AssistantPanel
        Protected Overrides Function GetFirstPanel() As AssistantPanel
            Return First
        End Function
    End Class

    ''' <summary>
    ''' Sets the shared InstallationConfig flags the panels read; automatic and SQL Server installs
    ''' are always off here, and an installed version of 1.0.624 is set only for a part marked
    ''' installed, Nothing otherwise.
    ''' </summary>
    Private Shared Sub SetState(doServer As Boolean, doLauncher As Boolean, hasServer As Boolean, hasLauncher As Boolean)
        InstallationConfig.DoInstallationAutomatique = False
        InstallationConfig.DoInstallationSQLServer = False
        InstallationConfig.DoInstallationServeur = doServer
        InstallationConfig.DoInstallationLanceur = doLauncher
        InstallationConfig.HasInstallationServeur = hasServer
        InstallationConfig.HasInstallationLanceur = hasLauncher
        ' HasInstallation is true as soon as either part is installed.
        InstallationConfig.HasInstallation = hasServer Or hasLauncher
        InstallationConfig.InstallationServeurVersion = If(hasServer, New Brivorio.Version("1.0.624"), Nothing)
        InstallationConfig.InstallationLanceurVersion = If(hasLauncher, New Brivorio.Version("1.0.624"), Nothing)
    End Sub

    ''' <summary>
    ''' Starts Installateur.exe in its own process, as the system does, in a mount namespace where its data folder
    ''' (/usr/share/Brivorio under Mono) is a fresh folder of its own, as scripts/start-installer.sh gives it one.
    ''' </summary>
    Private Shared Function StartInstaller(monoOptions As String, args As String) As Process
        ' A new random temp folder, bound over the data folder inside the namespace, so the run
        ' neither sees nor changes the machine's own data.
        Dim data = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        ' unshare --mount gives the shell a private mount namespace; sh -c receives the data
        ' folder as $0 and the installer assembly as $1, bind-mounts $0, then execs mono so the
        ' installer takes over the process. args is unquoted, so an empty string adds no argument.
        ' Output is redirected so the trace can be read.
        Return Process.Start(New ProcessStartInfo("unshare", $"--mount sh -c 'mkdir -p /usr/share/Brivorio && mount --bind ""$0"" /usr/share/Brivorio && exec mono {monoOptions} ""$1"" {args}' ""{data}"" ""{GetType(InstallUtil).Assembly.Location}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
    End Function

    ''' <summary> Main's wizard reads the installation state (InstallationConfig.Init), then builds its first panel. </summary>
    <Theory>
    <InlineData("", "TypeInstallation")>
    <InlineData("uninstall", "TypeDesinstallation")>
    Public Sub WizardRunsInitThenOpensOnTypeInstallationOrToUninstallOnTypeDesinstallation(args As String, first As String)
        ' Mono's --trace option prints ENTER and LEAVE lines for the listed methods:
        ' InstallationConfig.Init and the constructor of the expected first panel.
        Using installer = StartInstaller($"--trace=M:Installateur.InstallationConfig:Init,M:Installateur.{first}:.ctor", args)
            Dim trace = Task.Run(Function()
                                     Dim text = ""
                                     ' Reads until the panel constructor is entered or the output
                                     ' ends, so a run that never gets there stops at end of
                                     ' stream; the Wait below also limits it to 60 seconds.
                                     Do Until text.Contains($"ENTER: Installateur.{first}:.ctor") OrElse installer.StandardOutput.EndOfStream
                                         text &= installer.StandardOutput.ReadLine() & vbLf
                                     Loop
                                     Return text
                                 End Function)
            trace.Wait(60000)
            ' The wizard stays open waiting for input, so the process is killed rather than waited
            ' for.
            installer.Kill()
            ' (?s) lets the dot span line breaks; the pattern requires Init to have returned
            ' before the panel constructor starts.
            Assert.Matches($"(?s)LEAVE: Installateur\.InstallationConfig:Init .*ENTER: Installateur\.{first}:\.ctor", trace.Result)
        End Using
    End Sub

    ''' <summary>
    ''' Each row gives doServer, doLauncher, whether both parts are installed, and the names of the
    ''' panels not skipped, in order; Installation appears twice in the rows that install both parts
    ''' and once in the launcher-only row.
    ''' </summary>
    <Theory>
    <InlineData(True, True, False, "TypeInstallation DossierInstallation SqlServer SelectSqlServer CompteBrivorio Utilisateur InfoCommerce ServeurToken Raccourcis Installation Installation BrivorioAJour")>
    <InlineData(True, True, True, "TypeInstallation Installation Installation BrivorioAJour")>
    <InlineData(False, True, False, "TypeInstallation DossierInstallation ServeurCentral Raccourcis Installation BrivorioAJour")>
    Public Sub WizardShowsThePanelsOfEachInstall(doServer As Boolean, doLauncher As Boolean, installed As Boolean, expected As String)
        SetState(doServer, doLauncher, installed, installed)
        Dim shown As New List(Of String)
        ' Walks the chain from TypeInstallation through GetNextPanel without any form, recording
        ' only panels whose SkipPanel is false, until GetNextPanel returns Nothing.
        Dim panel As AssistantPanel = New TypeInstallation()
        While panel IsNot Nothing
            If Not panel.SkipPanel Then shown.Add(panel.GetType().Name)
            panel = panel.GetNextPanel()
        End While
        Assert.Equal(expected, String.Join(" ", shown))
    End Sub

    ''' <summary> SelectSqlServer's connection test reaches the instance through the machine's name, as the panel names it. </summary>
    <Theory>
    <InlineData("SQL_CONNECTION_STRING", "Succès de la connexion! Cliquez sur Suivant.")>
    <InlineData("SQL_LIMITED_CONNECTION_STRING", "Erreur: User is not a sysadmin")>
    Public Sub SelectSqlServerTestsTheConnectionThroughTheMachineName(login As String, message As String)
        ' A server-only install with nothing installed, so SelectSqlServer is built as for a new
        ' server.
        SetState(True, False, False, False)
        ' The credentials come from the environment variable the row names; the limited login is
        ' expected to fail with the sysadmin error.
        Dim builder As New SqlClient.SqlConnectionStringBuilder(Environment.GetEnvironmentVariable(login))
        ' LoopContext is created before the wizard so that work posted back from the connection
        ' test runs in this thread's message loop.
        Using ui As New LoopContext(), wizard As New Wizard With {.First = New SelectSqlServer()}
            wizard.Show()
            Dim panel As SelectSqlServer = wizard.CurrentPanel
            ' The instance is chosen by the machine's name as the combo box lists it.
            panel.SqlInstanceComboBox.SelectedItem = "BRIVORIO"
            panel.UserIdTextBox.Text = builder.UserID
            panel.PasswordTextBox.Text = builder.Password
            panel.ConnecterButton.PerformClick()
            ' Waits until the message label is filled, with a limit of 30 passed to WaitFor.
            GuiJobsTests.WaitFor(Function() panel.ConnectionMessage.Text <> "", 30)
            Assert.Equal(message, panel.ConnectionMessage.Text)
            ' Next is enabled only when the connection succeeded.
            Assert.Equal(message.StartsWith("Succès"), wizard.NextButton.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LauncherInstallsAndUninstalls()
        ' A launcher-only install with nothing installed yet.
        SetState(False, True, False, False)
        Config.ServerInstallation.Value = False
        ' The random parent folder does not exist yet, so the install must create it along with
        ' its Brivorio subfolder.
        Dim dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "Brivorio")
        Config.InstallDirectory.Value = dir
        InstallUtil.InstallLauncher(New ProgressReporter())
        Assert.True(File.Exists(Path.Combine(dir, "BrivorioUtilGUI.dll")))
        Assert.True(Config.LauncherInstallation.Value)
        ' The launcher version recorded in Config must equal the version in the install data.
        Assert.Equal(InstallUtil.InstallData.LauncherVersion, Config.LauncherLocalVersion.Value)

        UninstallUtil.UninstallLauncher(New ProgressReporter())
        ' Uninstalling removes the whole folder, not only the files in it.
        Assert.False(Directory.Exists(dir))
        Assert.False(Config.LauncherInstallation.Value)
    End Sub

    ''' <summary> Runs a server job against a SQL stand-in of its own (a fresh instance) and a fresh install folder. </summary>
    Private Shared Sub OnAFreshSqlInstance(job As Action(Of String))
        ' Turned off before the job and turned back on in Finally.
        Brivorio.Logging.LogUtil.BrivorioLogger.LogToCentralServer = False ' as InstallationConfig.Init sets it with nothing installed
        ' The port falls between 20000 and 29999, since Next excludes its upper bound; dir holds
        ' both the SQL data and the install folder.
        Dim port = New Random().Next(20000, 30000), dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim stub = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServerStub.exe")
        ' Runs SqlServerStub.exe under mono with its data in dir/data, on the chosen port, with
        ' sa:pw as sysadmin, matching the connection string set below.
        Using sql = Process.Start(New ProcessStartInfo("mono", $"""{stub}"" --data ""{dir}/data"" --port {port} --sysadmin sa:pw") With {.UseShellExecute = False})
            ' Keeps any existing connection string so Finally can put it back, or delete the key
            ' when there was none.
            Dim saved = Config.ConnectionString.TryGetValueOrDefault(CStr(Nothing))
            Try
                Config.ConnectionString.Value = $"Data Source=127.0.0.1,{port};User ID=sa;Password=pw"
                Config.InstallDirectory.Value = Path.Combine(dir, "Brivorio")
                ' Up to 100 tries 100 ms apart, about 10 seconds, until a TCP connect succeeds; if
                ' none does, the job still runs and fails on its own.
                For attempt = 1 To 100 ' until the stand-in listens
                    Try
                        ' VB needs Call to invoke a method on a New expression; the client only
                        ' probes the port and is closed at once.
                        Call New Net.Sockets.TcpClient("127.0.0.1", port).Close()
                        Exit For
                    Catch ex As Net.Sockets.SocketException
                        Threading.Thread.Sleep(100)
                    End Try
                Next
                job(dir)
            Finally
                ' Finally kills the SQL process and resets the shared Config even when the job or
                ' an assert throws, so later tests start from the same state.
                sql.Kill()
                Config.ServerInstallation.Value = False
                If saved IsNot Nothing Then Config.ConnectionString.Value = saved Else Config.ConnectionString.Delete()
                Brivorio.Logging.LogUtil.BrivorioLogger.LogToCentralServer = True
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ServerStepsBehindTheLicenceCheckInstallOnAFreshSqlInstance()
        SetState(True, False, False, False)
        OnAFreshSqlInstance(
            Sub(dir)
                InstallationConfig.UtilisateurNom = "Gérante"
                InstallationConfig.UtilisateurNumero = "42"
                InstallationConfig.UtilisateurPassword = "secret"
                InstallationConfig.NomCommerce = "Épicerie du coin"

                ' Runs the server steps one by one: copy the server files, run the SQL scripts,
                ' create the server data from the user and shop set above, then finish; the
                ' asserts check the state expected once all four have run.
                InstallUtil.CopyFiles(InstallUtil.InstallData.ServerFiles, New ProgressReporter())
                InstallUtil.RunSqlScripts(New ProgressReporter())
                InstallUtil.CreateServerData()
                InstallUtil.FinishServer()

                Assert.True(File.Exists(Path.Combine(dir, "Brivorio", "Brivorio.dll")))
                Using Brivorio.Database.Context.OpenBrivorioDB()
                    ' The stored password is a hash, checked through CheckPasswordHash rather than
                    ' compared as text.
                    Assert.True(ChecksumUtil.CheckPasswordHash("secret", Brivorio.Database.Utilisateur.GetByNumero("42").MotDePasse.ToArray()))
                End Using
                Assert.Equal("Épicerie du coin", Config.NomCommerce.Value)
                Assert.Equal(InstallUtil.InstallData.Version, Config.Version.Value)
                Assert.True(Config.ServerInstallation.Value)
            End Sub)
    End Sub

    <Fact>
    Public Sub UpdateReplacesTheFilesAndAppliesThePatchesFromTheInstalledVersion()
        SetState(True, False, False, False)
        OnAFreshSqlInstance(
            Sub(dir)
                ' The scripts run first so the databases exist as for an installed server; the
                ' version is then set to 1.0.0 so InstallServer patches from there.
                InstallUtil.RunSqlScripts(New ProgressReporter()) ' the databases of the installed server, version 1.0.0
                Config.Version.Value = New Brivorio.Version("1.0.0")
                Config.BackupDirectory.Value = Path.Combine(dir, "Backups")
                Directory.CreateDirectory(Config.BackupDirectory.Value)
                ' One backup listed in backups.xml; after the update b1 must have its own b1.xml
                ' and backups.xml must be gone.
                StringUtil.SerializeXmlToFile(New List(Of Backup) From {New Backup With {.Name = "b1"}}, New FileInfo(Path.Combine(dir, "Backups", "backups.xml")))
                Dim dll = Path.Combine(dir, "Brivorio", "Brivorio.dll")
                Directory.CreateDirectory(Path.GetDirectoryName(dll))
                ' The old dll holds only text, so its checksum cannot match the new file's.
                File.WriteAllText(dll, "1.0.0")
                ' Now marked as a server install, so InstallServer takes the update path.
                SetState(True, False, True, False)

                InstallUtil.InstallServer(New ProgressReporter())

                ' The dll was replaced: its checksum equals the first server file's checksum from
                ' the install data.
                Assert.Equal(InstallUtil.InstallData.ServerFiles.First().Checksum, ChecksumUtil.GetChecksum(New FileInfo(dll)))
                Assert.True(File.Exists(Path.Combine(dir, "Backups", "b1.xml")))
                Assert.False(File.Exists(Path.Combine(dir, "Backups", "backups.xml")))
                Assert.Equal(InstallUtil.InstallData.Version, Config.Version.Value)
            End Sub)
    End Sub

    <Fact>
    Public Sub ServerUninstallDropsTheData()
        SetState(True, False, False, False)
        OnAFreshSqlInstance(
            Sub(dir)
                InstallUtil.CopyFiles(InstallUtil.InstallData.ServerFiles, New ProgressReporter())
                InstallUtil.RunSqlScripts(New ProgressReporter())
                Config.ServerInstallation.Value = True
                Config.LauncherInstallation.Value = False
                ' Asks the uninstall to drop the data as well as the files.
                InstallationConfig.DoDesinstallationServeurData = True

                UninstallUtil.UninstallServer(New ProgressReporter())

                Assert.False(Directory.Exists(Path.Combine(dir, "Brivorio")))
                Assert.False(Config.ServerInstallation.Value)
                ' With("dramefen") gives a connection string for that database; opening it must
                ' fail once the database is dropped.
                Using connection As New SqlClient.SqlConnection(Config.ConnectionString.With("dramefen"))
                    Assert.Throws(Of SqlClient.SqlException)(AddressOf connection.Open)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub AutomaticUpdateWithNothingInstalledExits1()
        ' A fresh, empty data folder means nothing is installed.
        Using installer = StartInstaller("", "auto")
            Assert.True(installer.WaitForExit(60000))
            ' Exit code 1 is the expected result of an automatic update with nothing to update.
            Assert.Equal(1, installer.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub FailingStepLeadsToInstallError()
        SetState(False, True, False, False)
        ' Creating the install folder fails on this path, so the launcher install step throws.
        Config.InstallDirectory.Value = Path.GetTempFileName() ' a file where the folder should be
        ' The worker reports its end to the thread that started it, through that thread's message loop.
        Using ui As New LoopContext(), wizard As New Wizard With {.First = New Installation(Installation.Type.InstallLanceur)}
            wizard.Show()
            ' InstallError becomes the current panel only once the failure has been posted back
            ' and run on this thread.
            GuiJobsTests.WaitFor(Function() TypeOf wizard.CurrentPanel Is InstallError, 30)
            Assert.IsType(Of InstallError)(wizard.CurrentPanel)
        End Using
    End Sub

End Class

''' <summary>
''' The program's WinForms context on the test's own thread: what is posted to it runs in that thread's message loop.
''' Mono's context posts to the first thread that used WinForms, and xunit may run a test on another thread.
''' </summary>
Friend Class LoopContext : Inherits Threading.SynchronizationContext : Implements IDisposable
    ''' <summary>
    ''' Previous is the context current when the object is built, restored in Dispose; Target is a
    ''' plain control whose handle belongs to this thread.
    ''' </summary>
    Private ReadOnly Previous As Threading.SynchronizationContext = Current, Target As New Control
    Public Sub New()
        ' Stops WinForms from installing its own context when a control is created, which would
        ' replace this one.
        WindowsFormsSynchronizationContext.AutoInstall = False
        ' Creating the handle ties the control to this thread, so BeginInvoke can marshal to it.
        Target.CreateControl()
        SetSynchronizationContext(Me)
    End Sub
    Public Overrides Sub Post(d As Threading.SendOrPostCallback, state As Object)
        ' BeginInvoke queues the callback on Target's thread and returns at once, as Post
        ' requires.
        Target.BeginInvoke(d, New Object() {state})
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        SetSynchronizationContext(Previous)
        ' Turned back on after the previous context is restored, then the control is released.
        WindowsFormsSynchronizationContext.AutoInstall = True
        Target.Dispose()
    End Sub
End Class
