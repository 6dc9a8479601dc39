' Shortcut-choice panel for the launcher: its controls keep the Next button consistent, and moving
' forward writes the chosen applications and locations into InstallationConfig before the server
' installation panel follows.
Imports Brivorio.Util
Imports Brivorio.Util.GUI

Public Class Raccourcis
    Private Sub SetShortcuts() Handles Me.Forward
        ' A skipped panel leaves the existing shortcut settings untouched.
        If Me.SkipPanel Then Return

        InstallationConfig.RaccourcisAInstaller = Me.ApplicationSelector.SelectedApplications
        InstallationConfig.RaccourcisMenuDemarrer = StartMenuCheckBox.Checked
        InstallationConfig.RaccourcisBureau = DesktopCheckBox.Checked
    End Sub

    Public Overrides Function GetNextPanel() As AssistantPanel
        Return New Installation(Installation.Type.InstallServeur)
    End Function

    Private Sub CheckBox_CheckedChanged() Handles ApplicationSelector.SelectedApplicationsChanged, DesktopCheckBox.CheckedChanged, StartMenuCheckBox.CheckedChanged, Me.PanelSet
        If Not NullableUtil.IsNull(Me.Assistant) Then
            ' Next is enabled when choosing applications and choosing a location agree: both empty
            ' (e.g., no shortcuts wanted) or both set; apps without a location disables it.
            Me.Assistant.NextButton.Enabled = ((Me.ApplicationSelector.SelectedApplications.Count > 0) = (Me.StartMenuCheckBox.Checked Or Me.DesktopCheckBox.Checked))
        End If
    End Sub

    Public Overrides ReadOnly Property SkipPanel As Boolean
        Get
            ' Skipped when the launcher is not being installed or is already installed.
            Return Not InstallationConfig.DoInstallationLanceur Or InstallationConfig.HasInstallationLanceur
        End Get
    End Property
End Class
