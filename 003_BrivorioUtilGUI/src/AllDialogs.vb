' Gates actions behind checks on a Utilisateur. Each filter's Authenticate returns normally on
' success and throws AuthenticationFailedException with a user-facing message otherwise;
' TryAuthenticate turns that into a Boolean. Filters that need a password call the shared
' VerifyPassword, which shows CheckPasswordInputDialog against the user's stored MotDePasse bytes
' and throws AuthenticationCancelledException unless the dialog ends with OK. Because the
' cancelled exception derives from the failed one, callers that treat a declined password
' differently must catch it first.
Imports Brivorio.Database

Public MustInherit Class AuthenticationFilter

    Protected Sub New()

    End Sub

    Public MustOverride Sub Authenticate(utilisateur As Utilisateur)

    ''' <summary>
    ''' A user with no MotDePasse passes without any prompt; otherwise the stored bytes are copied
    ''' to an array and handed to the dialog for comparison.
    ''' </summary>
    Protected Shared Sub VerifyPassword(utilisateur As Utilisateur)
        If utilisateur.MotDePasse IsNot Nothing Then

            Using d = New CheckPasswordInputDialog(utilisateur.MotDePasse.ToArray())
                If d.ShowDialog() <> DialogResult.OK Then
                    Throw New AuthenticationCancelledException()
                End If
            End Using
        End If
    End Sub

    Public Function TryAuthenticate(utilisateur As Utilisateur) As Boolean
        Try
            Authenticate(utilisateur)
            Return True
        Catch ex As AuthenticationFailedException
            ' This also catches AuthenticationCancelledException, so a declined password prompt
            ' returns False here.
            Return False
        End Try
    End Function

    Public Class AuthenticationFailedException
        Inherits Exception

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class AuthenticationCancelledException
        Inherits AuthenticationFailedException

        Public Sub New()
            MyBase.New(Nothing)
        End Sub
    End Class
End Class

Public Class AdministratorFilter
    Inherits AuthenticationFilter

    Public Sub New()

    End Sub

    Public Overrides Sub Authenticate(utilisateur As Utilisateur)
        ' The admin flag is checked before any prompt, so a non-admin is rejected without being
        ' asked for a password.
        If Not utilisateur.Admin Then
            Throw New AuthenticationFailedException("L'utilisateur n'est pas un administrateur")
        End If

        AuthenticationFilter.VerifyPassword(utilisateur)
    End Sub
End Class

Public Class PermissionFilter
    Inherits AuthenticationFilter

    Private ReadOnly Property Permissions As Permission()

    Public Sub New(ParamArray permissions As Permission())
        Me.Permissions = permissions
    End Sub

    Public Overrides Sub Authenticate(utilisateur As Utilisateur)
        Dim mustVerifyPassword = False

        Dim missingPermissions As New List(Of Permission)

        For Each p In Permissions
            If Not utilisateur.HasPermission(p) Then
                missingPermissions.Add(p)
            End If
            ' This is accumulated over every requested permission, including ones the user already
            ' has; one flagged permission is enough to require the password.
            mustVerifyPassword = mustVerifyPassword Or p.DemanderMotDePasse
        Next

        If missingPermissions.Count > 0 Then
            Dim message As String
            ' This counts requested, not missing, permissions. With two requested and one missing,
            ' the list form is used and names only the missing one.
            If Permissions.Length > 1 Then
                message = "L'utilisateur n'a pas une des permissions suivantes:"

                Dim missingPermissionListCopy() As String = missingPermissions.Select(Function(p) p.Nom).ToArray()
                message += String.Format("{0}{1}{2}",
                              vbNewLine,
                              vbNewLine,
                              Join(missingPermissionListCopy, vbNewLine))
            Else
                message = String.Format("L'utilisateur n'a pas la permission '{0}'", Permissions(0).Nom)
            End If

            Throw New AuthenticationFailedException(message)
        End If

        ' Reached only when nothing is missing; an empty permission list passes with no prompt.
        If mustVerifyPassword Then
            AuthenticationFilter.VerifyPassword(utilisateur)
        End If
    End Sub
End Class

Public Class UtilisateurFilter
    Inherits AuthenticationFilter

    Private ReadOnly Property Utilisateur As Utilisateur

    Private ReadOnly Property VerifyPassword As Boolean

    Public Sub New(utilisateur As Utilisateur, Optional verifyPassword As Boolean = False)
        Me.Utilisateur = utilisateur
        Me.VerifyPassword = verifyPassword
    End Sub

    Public Overrides Sub Authenticate(utilisateur As Utilisateur)
        If utilisateur.ID <> Me.Utilisateur.ID Then
            Throw New AuthenticationFailedException("L'utilisateur n'est pas " & Me.Utilisateur.Nom)
        End If

        If VerifyPassword Then
            AuthenticationFilter.VerifyPassword(utilisateur)
        End If
    End Sub
End Class

Public Class CheckPasswordInputDialog
    Inherits PasswordInputDialog

    Public ReadOnly Property CorrectPasswordHash() As Byte()

    Public Sub New(correctPasswordHash As Byte())
        MyBase.New(Nothing)

        Me.CorrectPasswordHash = correctPasswordHash
    End Sub

    Protected Overrides Sub OkButton_Click()
        ' PasswordHash comes from the base dialog. On a mismatch, answering No closes it as
        ' Cancel, and answering Yes clears the box for another try.
        If PasswordHash.SequenceEqual(CorrectPasswordHash) Then
            DialogResult = DialogResult.OK
        Else
            If MsgBox("Mot de passe incorrect. Réessayer?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) <> vbYes Then
                DialogResult = DialogResult.Cancel

            End If
            PasswordTextBox.Clear()
            PasswordTextBox.Focus()
        End If
    End Sub
End Class
