' Assistant panel that reports a failed install or uninstall. The constructor stores the operation
' type and the exception. On PanelSet the title is composed from the type, the text box is filled
' with the exception's log message, Previous is hidden and Next is relabelled "Fermer". On Forward
' or Skipping the central server service is started when its box is checked. The panel is skipped
' only in automatic, non-interactive runs.
Imports System.ServiceProcess
Imports Brivorio.Configuration
Imports Brivorio.Logging
Imports Brivorio.Util

Public Class InstallError
    Inherits Brivorio.Util.GUI.AssistantPanel

    Public Overrides ReadOnly Property SkipPanel As Boolean
        Get
            Return Not Environment.UserInteractive And
                InstallationConfig.DoInstallationAutomatique
        End Get
    End Property

    Dim _installType As Installation.Type
    Dim ar As Exception

    Public Sub New(installType As Installation.Type, installError As Exception)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Unlike the success panel, the box is checked and visible only when the server is both
        ' selected for installation and already installed.
        DemarrerServeurCheckBox.Checked = InstallationConfig.DoInstallationServeur And
            InstallationConfig.HasInstallationServeur
        DemarrerServeurCheckBox.Visible = InstallationConfig.DoInstallationServeur And
            InstallationConfig.HasInstallationServeur
        _installType = installType
        ar = installError

    End Sub

    Private Sub StartServer() Handles Me.Forward, Me.Skipping
        If DemarrerServeurCheckBox.Checked Then
            Using sc = ServeurCentralService.GetServeurCentralServiceController
                Log.Information("Starting service")
                InstallUtil.WindowsOnly(AddressOf sc.Start)
            End Using
        End If
    End Sub

    Private Sub BrivorioAJour_Load() Handles Me.PanelSet
        Dim Action As String = Nothing
        Dim Composante As String = Nothing

        Select Case Me._installType
            Case Installation.Type.InstallServeur, Installation.Type.InstallLanceur
                Action = "l'installation"

            Case Installation.Type.UninstallServeur, Installation.Type.UninstallLanceur
                Action = "la désinstallation"
        End Select
        Select Case (Me._installType)
            Case Installation.Type.InstallServeur, Installation.Type.UninstallServeur
                Composante = "serveur"
            Case Installation.Type.InstallLanceur, Installation.Type.UninstallLanceur
                Composante = "lanceur"
        End Select

        ' For example, UninstallLanceur gives "Une erreur est survenue durant la désinstallation
        ' du lanceur". A type matched by no case leaves Nothing, which String.Format writes as
        ' empty text.
        ErrorTitle.Text = String.Format("Une erreur est survenue durant {0} du {1}", Action, Composante)
        ErrorTextBox.Text = LogUtil.ExceptionLogMessage(Me.ar, Nothing)

        Assistant.PreviousButton.Visible = False
        Assistant.NextButton.Text = "Fermer"
    End Sub
End Class
