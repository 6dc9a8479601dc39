' Plain data holder pairing an account's Numero with its Courriel.
Namespace REST.ServeurActivation.Dto
Public Class AccountInfo
    Public Property Numero As Integer
    Public Property Courriel As String
End Class
End Namespace
