Namespace Configuration
''' <summary>
''' Helper methods for <see cref="IKey(Of T)"/> objects.
''' </summary>
Public Module IKeyOfTMethods
    ''' <summary>
    ''' Retrieves the value of the key, or the default value if the key has no value or if there was an error retrieving it.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function TryGetValueOrDefault(Of T)(key As IKey(Of T), Optional ByRef ex As Exception = Nothing) As T
        ' The key's own DefaultValue is the fallback. The cast throws if DefaultValue is not a T.
        ' A missing DefaultValue falls back to the type's default.
        Dim fallback As T = Nothing
        If key.DefaultValue IsNot Nothing Then fallback = DirectCast(key.DefaultValue, T)
        Return TryGetValueOrDefault(Of T)(key, fallback, ex)
    End Function

    ''' <summary>
    ''' Retrieves the value of the key, or the default value if the key has no value or if there was an error retrieving it.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function TryGetValueOrDefault(Of T)(key As IKey(Of T), defaultValue As T, Optional ByRef ex As Exception = Nothing) As T
        Try
            ' Every exception is caught here, KeyNotSetException included, and passed back through
            ' ex. On success ex keeps whatever the caller passed in.
            Return key.Value
        Catch tex As Exception
            ex = tex
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' Clones the given key into a <see cref="CachedKey(Of T)"/> object.
    ''' </summary>
    Public Function Cached(Of T)(key As IKey(Of T)) As CachedKey(Of T)
        Return New CachedKey(Of T)(key)
    End Function
End Module
End Namespace
