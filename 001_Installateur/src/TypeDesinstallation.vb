' Wizard panel that lets the user pick which detected components (central server, launcher) to
' uninstall and whether to delete the server database. The constructor enables each checkbox only
' when that component was detected and shows its version. CheckBox_CheckedChanged keeps the data
' option tied to the server checkbox and enables Next only while something is selected. On
' Forward, the move is refused unless the user confirms; only then are the choices written to
' InstallationConfig, and GetNextPanel opens the uninstall step.
Imports Brivorio.Util.GUI

Public Class TypeDesinstallation

    Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        ServeurCentralCheckBox.Enabled = InstallationConfig.HasInstallationServeur
        LanceurCheckBox.Enabled = InstallationConfig.HasInstallationLanceur

        ServeurCentralVersion.Text = String.Empty
        If InstallationConfig.HasInstallationServeur Then
            ServeurCentralVersion.Text = String.Format("Version {0} détectée", InstallationConfig.InstallationServeurVersion)
        End If

        LanceursVersion.Text = String.Empty
        If InstallationConfig.HasInstallationLanceur Then
            LanceursVersion.Text = String.Format("Version {0} détectée", InstallationConfig.InstallationLanceurVersion)
        End If
    End Sub

    Private Sub SetConfig(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles Me.Forward

        ' Cancel starts as True so that an early exit or a No answer to either prompt keeps the
        ' wizard on this panel.
        e.Cancel = True

        Dim toUninstall As New List(Of String)
        If ServeurCentralCheckBox.Checked Then toUninstall.Add(String.Format("Serveur Central, version {0}", InstallationConfig.InstallationServeurVersion))
        If LanceurCheckBox.Checked Then toUninstall.Add(String.Format("Lanceur, version {0}", InstallationConfig.InstallationLanceurVersion))

        ' Just making sure
        If toUninstall.Count = 0 Then
            ' Next is disabled when neither box is checked, so the list should not be empty here;
            ' if it is, the case is only logged and the dialog is still shown.
            Brivorio.Logging.Log.Warning("TypeDesinstallation::SetConfig: Code should not reach here")
        End If

        Dim txt As New System.Text.StringBuilder()
        txt.AppendLine("Êtes-vous sûr de vouloir désinstaller les composantes suivantes?")
        txt.AppendLine()
        toUninstall.ForEach(Sub(x) txt.AppendLine(x))

        ' The Or combines the critical icon flag with the Yes/No button flag.
        If MsgBox(txt.ToString(), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            If RemoveDataCheckBox.Checked Then
                ' The second confirmation is asked only when database deletion is requested;
                ' refusing it cancels the whole step, including the component removal.
                If MsgBox("Êtes vous sûr de vouloir supprimer la base de données de Brivorio?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If
            InstallationConfig.DoDesinstallationServeur = ServeurCentralCheckBox.Checked
            InstallationConfig.DoDesinstallationLanceur = LanceurCheckBox.Checked

            InstallationConfig.DoDesinstallationServeurData = RemoveDataCheckBox.Checked
            e.Cancel = False
        End If
    End Sub
    Public Overrides Function GetNextPanel() As AssistantPanel
        ' The uninstall type is the same whatever boxes are checked; the DoDesinstallation flags
        ' set in SetConfig carry the actual selection.
        Return New Installation(Installation.Type.UninstallServeur)
    End Function

    Private Sub CheckBox_CheckedChanged() _
        Handles ServeurCentralCheckBox.CheckedChanged, _
                LanceurCheckBox.CheckedChanged, _
                Me.PanelSet

        ' Data removal is offered only with the server, and unchecking the server also clears it
        ' so that no disabled choice is saved.
        RemoveDataCheckBox.Enabled = ServeurCentralCheckBox.Checked
        If Not RemoveDataCheckBox.Enabled Then
            RemoveDataCheckBox.Checked = False
        End If

        ' Assistant may still be unset while the form is being built; handling PanelSet runs this
        ' logic again once the panel is attached.
        If Not Brivorio.Util.NullableUtil.IsNull(Me.Assistant) Then
            Assistant.NextButton.Text = "Désinstaller >"
            Assistant.NextButton.Enabled = ServeurCentralCheckBox.Checked Or LanceurCheckBox.Checked
        End If
    End Sub
End Class
