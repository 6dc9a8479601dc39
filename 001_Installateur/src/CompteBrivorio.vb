' Wizard panel that checks a customer account against the activation server before installing a
' server. Changing the username or password, or showing the panel, disables Next. Clicking
' Authenticate signs in, lists the account's subscriptions and re-enables Next. Moving forward
' then copies the credentials and the chosen subscription into InstallationConfig.
Imports Brivorio.REST.ServeurActivation
Imports Brivorio.Logging
Imports Brivorio.REST.ServeurActivation.Dto
Imports Brivorio.Util.GUI
Imports Brivorio.Util

Public Class CompteBrivorio
    Public Overrides ReadOnly Property SkipPanel As Boolean
        Get
            ' The panel is skipped when no server install was requested, or when a server
            ' installation is already present.
            Return Not InstallationConfig.DoInstallationServeur Or InstallationConfig.HasInstallationServeur
        End Get
    End Property

    Private Sub SetConfig() Handles Me.Forward
        InstallationConfig.ServeurActivationUsername = UsernameTextBox.Text
        InstallationConfig.ServeurActivationPassword = PasswordTextBox.Text
        ' Cleared first so an ID from an earlier pass is not kept when the list has no selection,
        ' such as when no subscription was found.
        InstallationConfig.SubscriptionID = Nothing

        If AbonnementComboBox.SelectedIndex >= 0 Then
            InstallationConfig.SubscriptionID = ListItemUtil.GetSelectedValue(Of Long)(AbonnementComboBox)
        End If

    End Sub

    Private Sub CompteBrivorio_Load() Handles Me.PanelSet
        SetAbonnementVisible(False)
    End Sub

    Public Overrides Function GetNextPanel() As AssistantPanel
        Return New Utilisateur
    End Function

    ''' <summary>
    ''' Also runs on PanelSet, so the panel opens with Next disabled. Any later edit to the
    ''' credentials forces a new authentication. The null check covers events raised before the
    ''' panel has an Assistant.
    ''' </summary>
    Private Sub EmailTextBox_TextChanged() Handles UsernameTextBox.TextChanged, PasswordTextBox.TextChanged, Me.PanelSet
        If Not NullableUtil.IsNull((Me.Assistant)) Then
            Assistant.NextButton.Enabled = False
            AuthenticationSuccessLabel.Visible = False
        End If
    End Sub

    Private Sub CreateAccountLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles CreateAccountLinkLabel.LinkClicked
        System.Diagnostics.Process.Start("https://accounts.example/connexion/?eael-register=1")
    End Sub

    Private Sub SetAbonnementVisible(visible As Boolean)
        AbonnementLabel.Visible = visible
        AbonnementComboBox.Visible = visible
    End Sub

    Private Async Sub AuthentifierButton_Click(sender As Object, e As EventArgs) Handles AuthentifierButton.Click
        Try
            Dim credentials As New AccountCredentials(UsernameTextBox.Text, PasswordTextBox.Text)
            ' The token is disposed when the Using block ends, so every server call that needs it
            ' sits inside the block.
            Using token = Await ServeurActivationClient.I.Authenticate(credentials)

                ' Lister les abonnements associés à ce compte client
                AbonnementComboBox.Items.Clear()
                Dim abonnements = Await ServeurActivationClient.I.GetAvailableSubscriptions()

                ' Sélectionner forfait parmi les forfaits disponibles.
                EnumerableUtil.ForEach(abonnements, Sub(s) ListItemUtil.AddItem(AbonnementComboBox.Items, String.Format("n°{0} - {1}", s.ID, s.NomForfait), s.ID))
                ' Afficher liste des forfaits dispobiles seulement si plus qu'un forfait existe
                SetAbonnementVisible(abonnements.Count > 1)
                ' Sélectionner forfait dans la liste
                If abonnements.Any() Then
                    ' Selecting the first entry lets SetConfig read an ID even when a single
                    ' subscription keeps the list hidden.
                    AbonnementComboBox.SelectedIndex = 0
                Else
                    MsgBox("Attention: aucun abonnement disponible!",
                             MsgBoxStyle.Exclamation)
                End If

                Dim account = Await ServeurActivationClient.I.GetAccountInfo()
                InstallationConfig.AdresseCourriel = account.Courriel
            End Using
            ' Reached only when every call succeeded. On any exception, Next stays disabled.
            Assistant.NextButton.Enabled = True
            AuthenticationSuccessLabel.Visible = True

        Catch ex As Exception
            ' The failure is logged as a warning and shown to the user, and the panel stays usable
            ' for another attempt.
            Log.MsgBox("Erreur de l'authentification: {0}", ex, LogLevel.Warning)
        End Try
    End Sub

End Class
