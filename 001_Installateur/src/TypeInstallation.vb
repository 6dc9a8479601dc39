' Wizard panel for choosing which components to install or update. The constructor restores
' earlier choices from InstallationConfig, locks checkboxes whose action is forced, and labels
' each detected component by comparing its version with the one this installer carries. Forward
' writes the choices back to InstallationConfig. GetNextPanel then moves on to the folder step, or
' to nothing when no component is chosen. The panel is skipped in automatic mode, and PanelSet
' refreshes the Next button once an assistant is attached.
Imports Brivorio.Util.GUI
Imports System.ComponentModel

Public Class TypeInstallation

    Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        ServeurCentralCheckBox.Checked = InstallationConfig.DoInstallationServeur
        LanceursCheckBox.Checked = InstallationConfig.DoInstallationLanceur

        ' A forced action locks the box at the value restored just above.
        ServeurCentralCheckBox.Enabled = Not InstallationConfig.ForceInstallationServeurAction
        LanceursCheckBox.Enabled = Not InstallationConfig.ForceInstallationLanceurAction

        ' For example, a detected version lower than the installer's reads "à mettre à jour", a
        ' higher one "en avance sur cet installateur", and an equal one "à jour".
        Dim getMessage As Func(Of Brivorio.Version, Brivorio.Version, String) = _
            Function(currentVerion, installerVersion) String.Format("Version {0} détectée ({1}).",
                                                                    currentVerion, _
                                                                    If(currentVerion < installerVersion, "à mettre à jour", _
                                                                       If(currentVerion > installerVersion, "en avance sur cet installateur", "à jour")))

        ServeurCentralVersion.Text = String.Empty
        If InstallationConfig.HasInstallationServeur Then
            ServeurCentralVersion.Text = getMessage(InstallationConfig.InstallationServeurVersion, InstallationConfig.InstallerServeurVersion)
        End If

        LanceursVersion.Text = String.Empty
        If InstallationConfig.HasInstallationLanceur Then
            LanceursVersion.Text = getMessage(InstallationConfig.InstallationLanceurVersion, InstallationConfig.InstallerLanceurVersion)
        End If

    End Sub

    Public Overrides ReadOnly Property SkipPanel() As Boolean
        Get
            ' The panel is skipped whenever automatic installation is requested.
            Return InstallationConfig.DoInstallationAutomatique
        End Get
    End Property

    Private Sub SetConfig() _
        Handles Me.Forward
        InstallationConfig.DoInstallationServeur = ServeurCentralCheckBox.Checked
        InstallationConfig.DoInstallationLanceur = LanceursCheckBox.Checked
    End Sub

    Public Overrides Function GetNextPanel() As AssistantPanel
        ' No folder step follows when neither component is chosen.
        If InstallationConfig.DoInstallationServeur Or InstallationConfig.DoInstallationLanceur Then
            Return New DossierInstallation()
        Else
            Return Nothing
        End If
    End Function

    Private Sub CheckBox_CheckedChanged() _
        Handles ServeurCentralCheckBox.CheckedChanged, _
                LanceursCheckBox.CheckedChanged
        If Not Brivorio.Util.NullableUtil.IsNull(Me.Assistant) Then
            ' Next stays enabled only while at least one box is checked.
            Assistant.NextButton.Enabled = ServeurCentralCheckBox.Checked Or LanceursCheckBox.Checked
        End If
    End Sub

    Private Sub ServeurCentralCheckBox_CheckedChanged() _
        Handles ServeurCentralCheckBox.CheckedChanged

        ' Checking the server also checks the launchers unless that box is locked by a forced
        ' action. CheckBox_CheckedChanged also handles the same event, so the Next button is
        ' refreshed as well.
        If ServeurCentralCheckBox.Checked And LanceursCheckBox.Enabled Then
            LanceursCheckBox.Checked = True
        End If
    End Sub

    Private Sub TypeInstallation_PanelSet(sender As AssistantPanel) _
        Handles Me.PanelSet
        CheckBox_CheckedChanged()
        ' When both actions are forced and neither component is set to install, both boxes are
        ' locked unchecked and the call above disables Next. It is re-enabled and relabelled
        ' "Fermer" so that the user can still leave.
        If Not InstallationConfig.DoInstallationServeur And _
            InstallationConfig.ForceInstallationServeurAction And _
            Not InstallationConfig.DoInstallationLanceur And _
            InstallationConfig.ForceInstallationLanceurAction Then

            Assistant.NextButton.Enabled = True
            Assistant.NextButton.Text = "Fermer"
        End If
    End Sub
End Class
