Namespace Configuration
''' <summary>
''' An exception thrown when a key is requested but isn't set.
''' </summary>
Public Class KeyNotSetException
    Inherits Exception

    ''' <summary>
    ''' Friend, so only this assembly raises it. Callers only catch it.
    ''' </summary>
    Friend Sub New(keyName As String)
        MyBase.New("Key '" & keyName & "' not set.")
    End Sub
End Class
End Namespace
