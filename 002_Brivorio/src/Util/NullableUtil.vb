Namespace Util
Public Module NullableUtil
    ''' <summary>
    ''' Returns true if nullable exists
    ''' and if the value is equal to given value
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="source">Nullable</param>
    ''' <param name="value">Value to compare</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HasValue(Of T As Structure)(source As Nullable(Of T), value As T) As Boolean
        ' An empty nullable never equals a value, even the default of T.
        If Not source.HasValue Then Return False
        ' Compares with Equals, so the type's own equality rules apply.
        Return source.Value.Equals(value)
    End Function

    ''' <summary>
    ''' Returns true if the value is Nothing
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="source">Value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension>
    Public Function IsNull(Of T As Class)(source As T) As Boolean
        Return source Is Nothing
    End Function

    ''' <summary>
    ''' Returns true if the value is not Nothing
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="source">Value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension>
    Public Function IsNotNull(Of T As Class)(source As T) As Boolean
        Return Not source Is Nothing
    End Function

    ''' <summary>
    ''' Returns true if the value is Nothing or empty
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension>
    Public Function IsNullOrEmpty(source As String) As Boolean
        Return String.IsNullOrEmpty(source)
    End Function

    ''' <summary>
    ''' Returns Nothing if given value is an
    ''' empty string
    ''' </summary>
    ''' <param name="source">The value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension>
    Public Function NullIfEmpty(source As String) As String
        If source Is Nothing Then Return Nothing
        ' Only the zero-length string becomes Nothing. Whitespace is returned unchanged.
        Return If(source.Length = 0, Nothing, source)
    End Function

    ''' <summary>
    ''' Returns an empty string if value is Nothing
    ''' </summary>
    ''' <param name="source">The value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.CompilerServices.Extension>
    Public Function EmptyIfNull(source As String) As String
        ' Non-empty strings pass through as they are.
        Return If(source Is Nothing, String.Empty, source)
    End Function
End Module
End Namespace
