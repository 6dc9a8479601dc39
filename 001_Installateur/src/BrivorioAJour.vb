' Closing assistant panel for a successful installation. On PanelSet it shows a version line for
' each component being installed, hides Previous and relabels Next as "Fermer". On Forward or
' Skipping it starts the central server service if its box is checked. Because Skipping also
' triggers StartServer, automatic installations still start the service according to the checkbox
' state set in the constructor.
Imports System.ServiceProcess
Imports Brivorio.Configuration
Imports Brivorio.Logging
Imports Brivorio.Util
Imports System.IO

Public Class BrivorioAJour
    Inherits Brivorio.Util.GUI.AssistantPanel

    Public Overrides ReadOnly Property SkipPanel As Boolean
        Get
            Return InstallationConfig.DoInstallationAutomatique
        End Get
    End Property

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The box is checked for an existing server installation too, but visible only while the
        ' server is being installed, so in that case the service starts without the user being
        ' shown a choice.
        DemarrerServeurCheckBox.Checked = InstallationConfig.DoInstallationServeur Or
            InstallationConfig.HasInstallationServeur
        DemarrerServeurCheckBox.Visible = InstallationConfig.DoInstallationServeur
        DemarrerLanceurCheckBox.Checked = False
        DemarrerLanceurCheckBox.Visible = False
    End Sub

    Private Sub StartServer() Handles Me.Forward, Me.Skipping
        If DemarrerServeurCheckBox.Checked Then
            Using sc = ServeurCentralService.GetServeurCentralServiceController
                Log.Information("Starting service")
                InstallUtil.WindowsOnly(AddressOf sc.Start)
            End Using
        End If
        If DemarrerLanceurCheckBox.Checked Then
            Log.Information("Starting Launcher")
            Process.Start(System.IO.Path.Combine(Config.InstallDirectory.Value, "Lanceur\Lanceur.exe"))
        End If
    End Sub

    Private Sub BrivorioAJour_Load() Handles Me.PanelSet
        ServeurVersionLabel.Text = If(InstallationConfig.DoInstallationServeur,
            $"Brivorio Serveur Central, version {Config.Version.Value}", String.Empty)
        LanceurVersionLabel.Text = If(InstallationConfig.DoInstallationLanceur,
            $"Brivorio Lanceur, version {Config.LauncherLocalVersion.Value}", String.Empty)
        Assistant.PreviousButton.Visible = False
        Assistant.NextButton.Text = "Fermer"
    End Sub
End Class
