Namespace REST.ServeurActivation.Dto
''' <summary>
''' Classe de "transfer object" contenant le courriel et mot de passe d'un compte
''' </summary>
Public Class AccountCredentials
    Public Property Email As String
    Public Property Password As String
    Public Property Code As String
    Public Property Token As String

    ''' <summary>
    ''' Parameterless constructor leaves all four properties Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Code and Token stay Nothing; only the email and password are set.
    ''' </summary>
    Public Sub New(email As String, password As String)
        Me.Email = email
        Me.Password = password
    End Sub
End Class
End Namespace
