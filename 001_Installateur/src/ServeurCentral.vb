Imports Brivorio.Util.GUI
Imports Brivorio.REST.ServeurCentral
Imports System.Net

Public Class ServeurCentral

    ''' ----------------------------------------- '''
    ''' Méthodes pour les comportements généraux  '''
    ''' ----------------------------------------- '''

    Public Overrides ReadOnly Property SkipPanel As Boolean
        Get
            ' Not binds tighter than Or, so this panel shows only when the launcher is to be
            ' installed, is not yet present, and no central server is installed or being
            ' installed.
            Return Not DoInstallationLanceur Or HasInstallationLanceur Or DoInstallationServeur _
                Or HasInstallationServeur
        End Get
    End Property

    ''' ---------------------- '''
    ''' Autres privées         '''
    ''' ---------------------- '''

    Private Sub Skipping() Handles MyBase.Skipping
        ' A local central server gets loopback over plain HTTP; when the panel is skipped because
        ' of the launcher, the config is left as is.
        If DoInstallationLanceur And Not HasInstallationLanceur _
            And (DoInstallationServeur Or HasInstallationServeur) _
        Then
            ' Le serveur central est installé sur le local, donc il est dejà configuré correctement
            Brivorio.Configuration.Config.CentralServerHost.Value = Net.IPAddress.Loopback.ToString()
            Brivorio.Configuration.Config.CentralServerSecureConnection.Value = False
            Brivorio.REST.ServeurCentral.ServeurCentralClient.Refresh()
        End If
    End Sub

    Private Sub SetConfig() Handles Me.Forward
        Brivorio.Configuration.Config.CentralServerHost.Value = HostTextBox.Text
        ' SelectedItem is never Nothing here: the list is DropDownList and the constructor selects
        ' an item.
        Brivorio.Configuration.Config.CentralServerSecureConnection.Value = SecureConnectionComboBox.SelectedItem.Value
        Brivorio.Configuration.Config.CentralServerAuthenticationToken.Value = AuthTokenTextBox.Text
        ' Faire le refresh ici parce que au suivant le serveur 
        ' central incluse dans l'installation devra etre lancé
        ' et l'utilisera.
        Brivorio.REST.ServeurCentral.ServeurCentralClient.Refresh()
    End Sub

    Public Overrides Function GetNextPanel() As AssistantPanel
        Return New Raccourcis()
    End Function

    Public Sub New()
        InitializeComponent()

        SecureConnectionComboBox.Items.Add(New ListItem(Of Boolean)("Oui", True))
        SecureConnectionComboBox.Items.Add(New ListItem(Of Boolean)("Non", False))

        ' Index 1 is "Non" only because of the order of the two Add calls above.
        SecureConnectionComboBox.SelectedIndex = 1 ' HTTP par defaut
    End Sub

    Private Sub ServeurCentral_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ConnectionMessage.Text = String.Empty
    End Sub

    Private Sub ScanButton_Click(sender As Object, e As EventArgs) Handles ScanButton.Click
        Using scanDialog As New ScanNetworkForCentralServerDialog()
            ' A dialog result of Nothing leaves the host unchanged; a found host is tested at once.
            If scanDialog.ShowDialog() = DialogResult.OK AndAlso scanDialog.GetResult(Of String)() IsNot Nothing Then
                HostTextBox.Text = scanDialog.GetResult(Of String)()
                ConnecterButton_Click()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Any change to host, token or security disables Next, so Forward saves only values that
    ''' passed the last test; Assistant can be unset when the constructor's selection raises this.
    ''' </summary>
    Private Sub HostTextBox_TextChanged() Handles HostTextBox.TextChanged, MyBase.PanelSet, SecureConnectionComboBox.SelectedIndexChanged, AuthTokenTextBox.TextChanged
        If Not Brivorio.Util.NullableUtil.IsNull(Assistant)
            Assistant.NextButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Next is re-enabled only after both ping and authentication succeed; every early Return still
    ''' restores the cursor in Finally.
    ''' </summary>
    Private Async Sub ConnecterButton_Click() Handles ConnecterButton.Click
        Try
            Cursor = Cursors.WaitCursor
            ConnectionMessage.Text = String.Empty
            Assistant.NextButton.Enabled = False

            Dim host As String = HostTextBox.Text
            Dim secureConnection As Object = SecureConnectionComboBox.SelectedItem.Value
            Dim authToken As String = AuthTokenTextBox.Text

            If secureConnection Then
                ' Fetch and save certificate
                ' Ce seulement fonctionne si le serveur central est 
                ' installer a cote du client. C'est possible qu'on veule 
                ' avoir une option de faire l'installation manuellement un autre jour
                ' pour quand les deux composants roulent sur des machines differentes
                Dim fetchSuccess As Boolean = Await Brivorio.Util.LauncherUtil.FetchAndSaveCertificate(host)

                If Not fetchSuccess Then
                    ConnectionMessage.Text = "Erreur de rapport du certificat"
                    Return
                End If
            End If

            Using client As New ServeurCentralClient(HostTextBox.Text, SecureConnectionComboBox.SelectedItem.Value)
                ' Premiere requette pour "reveiller" le serveur central
                If Not Await client.Ping() Then
                    ConnectionMessage.Text = "Erreur: le serveur n'a pas répondu (correctement) à la commande /ping"
                    Return
                End If

                ' Seulement est-ce qu'on a ping qu'on mets le jeton dans le client
                client.SetAuthenticationToken(authToken)

                ' 2eme requette pour verifier le jeton
                If Not Await client.Authenticate() Then
                    ConnectionMessage.Text = "Erreur: le jeton d'authentification est invalide"
                    Return
                End If
            End Using

            Assistant.NextButton.Enabled = True
            ConnectionMessage.Text = "Succès de la connexion! Cliquez sur Suivant."
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

End Class
