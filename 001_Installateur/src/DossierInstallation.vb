Imports Brivorio.Configuration
Imports System.IO

Public Class DossierInstallation
    Inherits Brivorio.Util.GUI.AssistantPanel

    Public Overrides ReadOnly Property SkipPanel As Boolean
        Get
            ' When an installation already exists, the folder is not asked for again.
            Return InstallationConfig.HasInstallation
        End Get
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Config.InstallDirectory.HasValue Then
            DossierInstallationTextBox.Text = Config.InstallDirectory.Value
        End If

    End Sub
    Private Sub SetConfig() Handles Me.Forward
        ' The text is stored exactly as typed. The browse button is the only path that appends
        ' "Brivorio".
        Config.InstallDirectory.Value = DossierInstallationTextBox.Text
    End Sub
    Public Overrides Function GetNextPanel() As Brivorio.Util.GUI.AssistantPanel
        Return New SqlServer
    End Function

    Private Sub ParcourirButton_Click(sender As Object, e As EventArgs) Handles ParcourirButton.Click
        If DossierInstallationDialog.ShowDialog() = DialogResult.OK Then
            Dim parths As String = DossierInstallationDialog.SelectedPath

            ' For example, C:\Programmes becomes C:\Programmes\Brivorio. The check is case-sensitive
            ' and matches any path ending in "Brivorio".
            If Not parths.EndsWith("Brivorio") Then
                parths = Path.Combine(parths, "Brivorio")
            End If
            DossierInstallationTextBox.Text = parths
        End If
    End Sub
End Class
