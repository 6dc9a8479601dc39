Namespace REST.ServeurCentral.Dto

    Public Class Utilisateur
        Public Property ID As Integer
        Public Property Numero As String
        Public Property Nom As String
        Public Property Admin As Boolean
        ''' <summary>
        ''' A byte array, which Json.NET writes as a base64 string.
        ''' </summary>
        Public Property MotDePasse As Byte()
    End Class

End Namespace
