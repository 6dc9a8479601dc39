Imports Brivorio.Util.GUI

Public Class InfoCommerce

    ''' <summary>
    ''' Shown only when a server install is requested and no server is installed yet.
    ''' </summary>
    Public Overrides ReadOnly Property SkipPanel() As Boolean
        Get
            '-- Ne pas afficher s'il n'y a pas d'installation de serveur à faire ou que le serveur est déjà installé
            Return (Not InstallationConfig.DoInstallationServeur Or InstallationConfig.HasInstallationServeur)
        End Get
    End Property

    ''' <summary>
    ''' Fields are stored exactly as typed; empty values are accepted.
    ''' </summary>
    Private Sub SetConfig() Handles MyBase.Forward
        '-- SetConfig
        InstallationConfig.NomCommerce = NomTextBox.Text
        InstallationConfig.AdresseSuccursale = AdresseTextBox.Text
        InstallationConfig.TelSuccursale = TelephoneTextBox.Text
    End Sub

    Public Overrides Function GetNextPanel() As AssistantPanel
        Return New ServeurToken()
    End Function
End Class
