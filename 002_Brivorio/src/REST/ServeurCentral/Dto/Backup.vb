' Names a backup with its creation date, version and automatic flag.
Namespace REST.ServeurCentral.Dto
Public Class Backup
    Public Property Name As String
    Public Property CreationDate As Date
    Public Property Version As String
    Public Property Auto As Boolean
End Class
End Namespace
