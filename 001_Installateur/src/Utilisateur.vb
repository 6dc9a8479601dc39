Imports Brivorio.Util.GUI

''' <summary>
''' The first user of a new server: name, number and password, created by InstallUtil.InstallServer.
''' </summary>
Public Class Utilisateur

    Public Overrides ReadOnly Property SkipPanel As Boolean
        Get
            ' Skipped as CompteBrivorio is: no server install requested, or one already exists.
            Return Not InstallationConfig.DoInstallationServeur Or InstallationConfig.HasInstallationServeur
        End Get
    End Property

    Private Sub SetConfig() Handles Me.Forward
        InstallationConfig.UtilisateurNom = NomTextBox.Text
        InstallationConfig.UtilisateurNumero = NumeroTextBox.Text
        InstallationConfig.UtilisateurPassword = PasswordTextBox.Text
    End Sub

    Public Overrides Function GetNextPanel() As AssistantPanel
        Return New InfoCommerce()
    End Function
End Class
