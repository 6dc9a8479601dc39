' Plain data holder pairing a subscription ID with its NomForfait.
Namespace REST.ServeurActivation.Dto
Public Class Subscription
    Public Property ID As Long
    Public Property NomForfait As String
End Class
End Namespace
