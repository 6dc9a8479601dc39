''' <summary>
''' Final uninstall panel: it shows a version line for each component whose uninstall was requested
''' in InstallationConfig, leaves the other label blank, and turns the assistant into a close-only
''' dialog.
''' </summary>
Public Class BrivorioUninstalled
    Private Sub BrivorioUninstalled_PanelShown() Handles Me.PanelSet
        ServeurVersionLabel.Text = If(InstallationConfig.DoDesinstallationServeur, String.Format("Brivorio Serveur Central, version {0}", InstallationConfig.InstallationServeurVersion), String.Empty)
        LanceurVersionLabel.Text = If(InstallationConfig.DoDesinstallationLanceur, String.Format("Brivorio Lanceur, version {0}", InstallationConfig.InstallationLanceurVersion), String.Empty)
        ' Going back is meaningless once the uninstall is done, so only closing remains.
        Me.Assistant.PreviousButton.Visible = False
        Me.Assistant.NextButton.Text = "Fermer"
    End Sub
End Class
