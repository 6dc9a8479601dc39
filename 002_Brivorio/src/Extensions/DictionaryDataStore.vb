' Values are kept as live objects in a dictionary, with no serialization. The encrypted methods
' just call the plain ones, so encrypted and plain values share the same keys and are stored
' identically.
Namespace Extensions
''' <summary>
''' A data store that stores data to memory.
''' </summary>
Public Class DictionaryDataStore : Inherits DataStore

    Private ReadOnly _dictionary As Dictionary(Of String, Object)

    Public Sub New()
        MyClass.New(New Dictionary(Of String, Object))
    End Sub

    ''' <summary>
    ''' The dictionary is kept as given, not copied, so entries put through this store appear in the
    ''' caller's dictionary.
    ''' </summary>
    Public Sub New(ByVal dictionary As Dictionary(Of String, Object))
        _dictionary = dictionary
    End Sub

    Public Overrides Sub Put(Of T)(ByVal key As String, ByVal value As T)
        _dictionary(key) = value
    End Sub

    Public Overrides Sub PutEncrypted(Of T)(ByVal key As String, ByVal value As T)
        Put(key, value)
    End Sub

    Public Overrides Function [Get](Of T)(ByVal key As String, Optional ByVal [Default] As T = Nothing) As T
        If _dictionary.ContainsKey(key) Then
            ' CType throws for a stored value that cannot convert to T. The default is returned
            ' only when the key is absent.
            Return CType(_dictionary(key), T)
        Else
            Return [Default]
        End If
    End Function

    Public Overrides Function GetEncrypted(Of T)(ByVal key As String, Optional ByVal [Default] As T = Nothing) As T
        Return [Get](Of T)(key, [Default])
    End Function

End Class
End Namespace
