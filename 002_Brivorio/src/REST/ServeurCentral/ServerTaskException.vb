' Exception built only from a message, which it passes unchanged to the base Exception.
Namespace REST.ServeurCentral
Public Class ServerTaskException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
 
End Class
End Namespace
