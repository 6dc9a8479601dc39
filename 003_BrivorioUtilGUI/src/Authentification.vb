' Login dialog that turns the entered user number into a Utilisateur, runs an optional
' AuthenticationFilter on it, logs the success and raises AuthentificationSuccess before returning
' OK. The shared EnsurePermission(s) helpers first test the connected user against a
' PermissionFilter. When that fails, they offer to open this dialog with the same filter so
' another user can authorise the action, and the authorising user comes back through the ByRef
' argument.
Imports Brivorio.Database
Imports Brivorio.Logging

Public Class Authentification

    Public Sub New(message As String, Optional title As String = "Authentification")
        MyBase.New(message, title)

        PointEnabled = False
        NegateEnabled = False
        HideInput = True

        Me.InitializeComponent()

        ' The icon is set only when a current application ID is configured.
        If Not NullableUtil.IsNullOrEmpty(Configuration.Config.CurrentApplicationID) Then
            Util.SetApplicationIcon(Me)
        End If

        ' The Authentification button reuses ButtonEnter's click, so it triggers the same
        ' validation.
        AddHandler AuthentificationButton.Click, Sub() ButtonEnter.PerformClick()
        AddHandler AnnulerButton.Click, Sub() DialogResult = DialogResult.Cancel
    End Sub

    Public Property AuthenticationFilter As AuthenticationFilter = Nothing

    Public Event AuthentificationSuccess(utilisateur As Utilisateur)

    Protected Overrides Function ValidateInput() As DialogResult?
        ' The database stays open for both the login lookup and the filter, which may prompt for a
        ' password.
        Using Context.OpenBrivorioDB(False)
            Dim u As Utilisateur = Nothing
            If Utilisateur.Login(Input, u) Then
                Try
                    If AuthenticationFilter IsNot Nothing Then
                        AuthenticationFilter.Authenticate(u)
                    End If
                    Log.Information("Authentification '{0}'", u.Nom)

                    RaiseEvent AuthentificationSuccess(u)

                    Return DialogResult.OK
                Catch ex As AuthenticationFilter.AuthenticationCancelledException
                    ClearInput()
                Catch ex As AuthenticationFilter.AuthenticationFailedException
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Échec de l'authentification")
                    ClearInput()
                End Try
            Else
                MsgBox("Numéro d'utilisateur invalide. Veuillez réessayer.", MsgBoxStyle.Exclamation, "Échec de l'authentification")
                ClearInput()
            End If
            ' Each failure path clears the input and ends here, returning Nothing instead of a
            ' result.
            Return Nothing
        End Using
    End Function

    Public Shared Function EnsurePermission(permission As Permission, Optional ByRef utilisateur As Utilisateur = Nothing) As Boolean
        Return EnsurePermissions({permission}, utilisateur)
    End Function

    Public Shared Function EnsurePermissions(permissions As IEnumerable(Of Permission), Optional ByRef utilisateur As Utilisateur = Nothing) As Boolean
        Dim f = New PermissionFilter(permissions.ToArray())

        ' Reset first so the caller sees Nothing on every path that returns False.
        utilisateur = Nothing

        Dim errormessage As String
        Try
            Context.OpenBrivorioDB(Sub() f.Authenticate(Connexion.Utilisateur))
            utilisateur = Connexion.Utilisateur
            Return True
        Catch ex As AuthenticationFilter.AuthenticationCancelledException
            Return False
        Catch ex As AuthenticationFilter.AuthenticationFailedException
            errormessage = ex.Message
        End Try

        If MsgBox(String.Format("{0}{1}{2}Authentifier un autre utilisateur?", errormessage, vbNewLine, vbNewLine), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
            Return False
        End If

        Dim authwindow = New Authentification("Authentifier un autre utilisateur", "Authentification") With {
            .AuthenticationFilter = f
        }

        Dim authentifie As Utilisateur = Nothing
        ' The event is how the authenticated user leaves the dialog; if the dialog is cancelled,
        ' authentifie stays Nothing.
        AddHandler authwindow.AuthentificationSuccess, Sub(u)
                                                           authentifie = u
                                                       End Sub
        Dim result = authwindow.ShowDialog()
        authwindow.Dispose()
        utilisateur = authentifie
        Return result = DialogResult.OK
    End Function
End Class
