Option Compare Text

Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Threading
Imports Brivorio
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Installateur
Imports Brivorio.Logging
Imports Brivorio.Net.Cryptography

''' <summary>
''' Shared installer state: Init fills it from the stored configuration and the installer's embedded
''' install data, and other code reads and sets the remaining flags and user, shop and activation
''' details.
''' </summary>
Module InstallationConfig

    Public Property DoInstallationAutomatique As Boolean
    Public Property DoInstallationServeur As Boolean
    Public Property DoInstallationSQLServer As Boolean = False
    Public Property DoInstallationLanceur As Boolean
    Public Property DoDesinstallationServeur As Boolean = False
    Public Property DoDesinstallationServeurData As Boolean = False
    Public Property DoDesinstallationLanceur As Boolean = False

    Public Property HasInstallation As Boolean
    Public Property HasInstallationServeur As Boolean
    Public Property HasInstallationLanceur As Boolean

    Public Property InstallationServeurVersion As Brivorio.Version
    Public Property InstallationLanceurVersion As Brivorio.Version

    Public Property InstallerServeurVersion As Brivorio.Version
    Public Property InstallerLanceurVersion As Brivorio.Version

    Public Property ForceInstallationServeurAction As Boolean
    Public Property ForceInstallationLanceurAction As Boolean

    Public Property RaccourcisAInstaller As List(Of Brivorio.Database.Application) = Nothing
    Public Property RaccourcisMenuDemarrer As Boolean
    Public Property RaccourcisBureau As Boolean

    Public Property ServeurActivationUsername As String
    Public Property ServeurActivationPassword As String

    Public Property AdresseCourriel As String

    Public Property SubscriptionID As Long?

    Public Property UtilisateurNom As String
    Public Property UtilisateurNumero As String
    Public Property UtilisateurPassword As String

    Public Property NomCommerce As String
    Public Property AdresseSuccursale As String
    Public Property TelSuccursale As String

    ''' <summary>
    ''' Lets Init run only once per process.
    ''' </summary>
    Private initialized As Boolean = False

    ''' <summary>
    ''' Inheriting MarshalByRefObject lets another AppDomain use this object by reference; the
    ''' constructor reads the version from the embedded install data.
    ''' </summary>
    Public Class InstallerVersion
        Inherits MarshalByRefObject

        Public ReadOnly Property Version As String
        Public Sub New()
            Version = InstallData_Load.Version.ToString
        End Sub

        Public Overrides Function ToString() As String
            Return Version
        End Function
    End Class

    Friend Sub Init()

        ' A second call throws, so the flags below are computed only once.
        If initialized Then Throw New InvalidOperationException

        ' Element 0 is the executable path, so index 1 is the first argument; Option Compare Text
        ' makes the test case-insensitive, so "AUTO" also matches.
        DoInstallationAutomatique = (Environment.GetCommandLineArgs.Length >= 2 AndAlso
        Environment.GetCommandLineArgs()(1) = "auto") 'Aucune des commandes ne vont inclure de caractères uniques...
        If DoInstallationAutomatique Then
            ' In automatic mode, unhandled UI-thread exceptions go to the critical logging
            ' handler.
            AddHandler Windows.Forms.Application.ThreadException, AddressOf Brivorio.Logging.LogUtil.ApplicationThreadExceptionCriticalHandler
        End If

        ' The data folder is created and opened to all users before any configuration value is
        ' read.
        CreateBrivorioDataDir()

        HasInstallationServeur = Config.ServerInstallation.Value
        HasInstallationLanceur = Config.LauncherInstallation.Value
        HasInstallation = HasInstallationServeur Or HasInstallationLanceur

        ' A version is Nothing when that component is not installed.
        InstallationServeurVersion = If(HasInstallationServeur, Config.Version.Value, Nothing)
        InstallationLanceurVersion = If(HasInstallationLanceur, Config.LauncherLocalVersion.Value, Nothing)

        InstallerServeurVersion = InstallData_Load.Version
        InstallerLanceurVersion = InstallData_Load.LauncherVersion

        ' True only for an existing, older installation. For example, installed 2.1 and installer
        ' 2.3 gives True. When nothing is installed, AndAlso skips the comparison with a Nothing
        ' version and gives False.
        DoInstallationServeur = (HasInstallationServeur) AndAlso InstallationServeurVersion < InstallerServeurVersion
        DoInstallationLanceur = (HasInstallationLanceur) AndAlso InstallationLanceurVersion < InstallerLanceurVersion

        ' An existing server or launcher installation always forces its action, even when the
        ' versions match.
        ForceInstallationServeurAction = HasInstallationServeur
        ForceInstallationLanceurAction = HasInstallationLanceur

        ' Automatic mode only updates an existing installation; without one, the process ends with
        ' exit code 1.
        If DoInstallationAutomatique And Not HasInstallation Then
            Log.Error("DoInstallationAutomatique And Not HasInstallation")
            Environment.Exit(1)
        End If

        ' Logs go to the central server only when something is already installed.
        LogUtil.BrivorioLogger.LogToCentralServer = HasInstallation

        initialized = True

    End Sub

    ''' <summary>
    ''' Grants the world SID full control, inherited by subfolders and files; the ACL step runs only
    ''' through InstallUtil.WindowsOnly.
    ''' </summary>
    Private Sub CreateBrivorioDataDir()
        Dim Dir As New DirectoryInfo(Config.BrivorioDataDir)
        If Not Dir.Exists Then
            Dir.Create()
        End If

        InstallUtil.WindowsOnly(Sub()
        Dim ACL As DirectorySecurity = Dir.GetAccessControl
        Dim AllUserAccessRule As New FileSystemAccessRule(
                New SecurityIdentifier(WellKnownSidType.WorldSid, Nothing),
                FileSystemRights.FullControl,
                InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit,
            PropagationFlags.None, AccessControlType.Allow)

        ACL.AddAccessRule(AllUserAccessRule)
        Dir.SetAccessControl(ACL)
                                End Sub)

    End Sub

    Private Sub AutoApplicationThreadExceptionHandler(sender As Object, e As ThreadExceptionEventArgs)
        Log.Error(e.Exception)
        Environment.Exit(1)
    End Sub

    ''' <summary>
    ''' Parses the embedded InstallData_xml resource again on every call; Init calls it twice.
    ''' </summary>
    Public Function InstallData_Load() As InstallData
        Return InstallData.Load(My.Resources.InstallData_xml)
    End Function

End Module
