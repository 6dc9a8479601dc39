Option Compare Text

Imports System.Configuration.Install
Imports System.IO
Imports System.Reflection
Imports System.ServiceProcess
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Installateur
Imports Brivorio.Logging
Imports Brivorio.Util

''' <summary>
''' Removes either the server or the launcher part of an installation. Each entry point stops
''' running programs, loads the recorded install data and deletes that part's listed files from the
''' install directory. While the other part stays installed, files both parts list are kept. Server
''' removal also uninstalls the Windows service and may drop its databases. Launcher removal deletes
''' shortcuts and starts the service again if the server remains. Each part's installed flag is
''' cleared only at the end.
''' </summary>
Module UninstallUtil
    Public Sub UninstallServer(ByVal progressReporter As ProgressReporter)
        InstallUtil.EnsureProgramsStopped()
        Dim installData = InstallationConfig.InstallData_Load()
        Dim filesToDelete = Enumerable.AsEnumerable(installData.ServerFiles)

        If Config.LauncherInstallation.Value Then
            ' Server files sharing a name with a launcher file stay while the launcher is
            ' installed; under Option Compare Text the name match ignores case.
            filesToDelete = filesToDelete.Where(Function(f) Not Enumerable.Any(installData.LauncherFiles, Function(lf) lf.Name = f.Name))
        End If

        Dim filesProgress = progressReporter.GetSubProgressReporter(filesToDelete.Count)
        Dim databasesDeleteProgress = progressReporter.GetSubProgressReporter(3)
        ' The total is file steps, plus 1 for the service, 3 for the databases and 1 more; e.g. 40
        ' files gives 45. When databases are kept, those steps are never incremented before
        ' Complete.
        progressReporter.MaxValue = filesProgress.MaxValue + 1 + 3 + 1

        UninstallService()
        progressReporter.Increment(1)
        DeleteFiles(filesToDelete, filesProgress)
        If InstallationConfig.DoDesinstallationServeurData Then DeleteDatabases(databasesDeleteProgress)
        Log.Information("Finishing up ...")
        ' An exception in any earlier step leaves this flag set.
        Config.ServerInstallation.Value = False
        progressReporter.Complete()
    End Sub

    Public Sub UninstallLauncher(ByVal progressReporter As ProgressReporter)
        InstallUtil.EnsureProgramsStopped()
        Dim installData = InstallationConfig.InstallData_Load()
        Dim filesToDelete = Enumerable.AsEnumerable(installData.LauncherFiles)

        If Config.ServerInstallation.Value Then
            filesToDelete = filesToDelete.Where(Function(f) Not Enumerable.Any(installData.ServerFiles, Function(sf) sf.Name = f.Name))
        End If

        Dim filesProgress = progressReporter.GetSubProgressReporter(filesToDelete.Count)
        ' One extra step is incremented after the shortcuts; the other is left to Complete.
        progressReporter.MaxValue = filesProgress.MaxValue + 2

        DeleteFiles(filesToDelete, filesProgress)
        DeleteShortcuts()
        progressReporter.Increment(1)

        If Config.ServerInstallation.Value Then StartService()
        Log.Information("Finishing up ...")
        Config.LauncherInstallation.Value = False
        progressReporter.Complete()
    End Sub

    Private Sub DeleteFiles(ByVal files As IEnumerable(Of Brivorio.Installateur.InstallData.File), ByVal progressReporter As ProgressReporter)
        Dim dir As DirectoryInfo = New DirectoryInfo(Config.InstallDirectory.Value)

        For Each file In files
            Dim fileInfo As FileInfo = New FileInfo(Path.Combine(dir.FullName, file.Name))
            Log.Information("Deleting file {0} ...", file.Name)

            ' Missing files are skipped but still advance progress. Deletion goes through
            ' AsyncUtil.TryWithDelay with 10 and 1000.
            If fileInfo.Exists Then AsyncUtil.TryWithDelay(10, 1000, AddressOf fileInfo.Delete)
            progressReporter.Increment(1)
        Next

        ' Once the files are gone, empty subdirectories are pruned, and so is the install
        ' directory if nothing remains.
        DeleteIfEmptyRecursive(dir)
    End Sub

    Private Sub DeleteShortcuts()
        Log.Information("Deleting launcher shortcuts ...")
        Dim shortcutsDir = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonPrograms), "Brivorio")
        Dim desktopDir = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory)
        ' Candidates are each application's Nom plus "Lanceur", checked as .lnk files in the
        ' common Programs "Brivorio" folder and on the common desktop; absent ones are skipped.
        Dim shortcutNames = EnumerableUtil.Append(Brivorio.Database.Application.Values.Select(Function(a) a.Nom), "Lanceur")

        For Each shortcut In New String() {shortcutsDir, desktopDir}.SelectMany(Function(d) shortcutNames.Select(Function(a) Path.Combine(d, $"{a}.lnk")))
            If File.Exists(shortcut) Then
                Log.Information("Deleting shortcut {0} ...", shortcut)
                File.Delete(shortcut)
            End If
        Next
    End Sub

    Private Sub UninstallService()
        Log.Information("Uninstalling service ...")
        Dim serviceInstaller = New ServiceInstaller()
        ' GetTempFileName creates an empty temp file whose path is given to the install context.
        Dim installContext = New InstallContext(Path.GetTempFileName, {})
        serviceInstaller.Context = installContext
        serviceInstaller.ServiceName = "BrivorioServeurCentral"
        InstallUtil.WindowsOnly(Sub() serviceInstaller.Uninstall(Nothing))
    End Sub

    Private Sub StartService()
        Using serviceController = ServeurCentralService.GetServeurCentralServiceController()
            Log.Information("Restarting service ...")
            InstallUtil.WindowsOnly(AddressOf serviceController.Start)
        End Using
    End Sub

    Private Sub DeleteDatabases(ByVal progressReporter As ProgressReporter)
        ' Connects with the connection string built from an empty name and drops the three
        ' databases in order. A failing DROP, e.g. for a missing database, throws and leaves the
        ' later ones in place.
        Using connection = New SqlClient.SqlConnection(Context.ConnectionString(String.Empty))
            connection.Open()

            Using command = New SqlClient.SqlCommand(String.Empty, connection)
                For Each databaseName In New String() {"dramefen", "dramefenBI", "AppAdmin"}
                    command.CommandText = $"DROP DATABASE [{databaseName}]"
                    Log.Information("Deleting database {0} ...", databaseName)
                    command.ExecuteNonQuery()
                    progressReporter.Increment(1)
                Next
            End Using
        End Using
    End Sub

    Friend Sub DeleteIfEmptyRecursive(ByVal source As DirectoryInfo)
        ' Children are pruned first, so a directory whose subdirectories all became empty is seen
        ' as empty too; Delete(False) never removes contents.
        EnumerableUtil.ForEach(source.GetDirectories(), AddressOf DeleteIfEmptyRecursive)

        If source.GetFileSystemInfos.Length = 0 Then
            source.Delete(False)
        End If
    End Sub
End Module
