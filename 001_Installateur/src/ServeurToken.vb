' Wizard panel, shown only while the server is being installed, that pre-fills a random
' authentication token, saves the possibly edited token to configuration on Forward, then leads to
' the central server panel.
Imports Brivorio.Util.GUI

Public Class ServeurToken

    ''' ----------------------------------------- '''
    ''' Méthodes pour les comportements généraux  '''
    ''' ----------------------------------------- '''

    Public Overrides ReadOnly Property SkipPanel As Boolean
        Get
            ' Shown only when DoInstallationServeur is set and HasInstallationServeur is not.
            Return Not DoInstallationServeur Or HasInstallationServeur
        End Get
    End Property

    Private Sub SetConfig() Handles Me.Forward
        Brivorio.Configuration.Config.CentralServerAuthenticationToken.Value = AuthTokenTextBox.Text
    End Sub

    Public Overrides Function GetNextPanel() As AssistantPanel
        Return New ServeurCentral()
    End Function

    Public Sub New()
        InitializeComponent()

        AuthTokenTextBox.Text = Brivorio.Util.RandomUtil.GenerateAuthenticationToken() 
    End Sub

End Class
