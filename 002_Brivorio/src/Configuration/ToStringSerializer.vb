Imports Brivorio.Serialization

Namespace Configuration
''' <summary>
''' A <see cref="Serializer(Of String)"/> that casts whichever type it receives to a System.String instance, using ToString().
''' </summary>
Public Class ToStringSerializer
    Inherits Serializer(Of String)

    ''' <summary>
    ''' Checks that <paramref name="type"/> can be cast to <see cref="System.String"/>.
    ''' </summary>
    ''' <param name="type">Type to be checked for deserializability.</param>
    ''' <returns>Always returns true, since every type can be cast to <see cref="System.String"/>.</returns>
    Public Overrides Function IsSerializable(type As Type) As Boolean
        ' Returning True does not guarantee that Deserialize succeeds. CTypeDynamic still needs a
        ' conversion from String to the target type.
        Return True
    End Function

    ''' <summary>
    ''' Serializes the <paramref name="object"/> object to a <see cref="System.String"/>, using <see cref="Object.ToString()"/>.
    ''' </summary>
    ''' <param name="object">Object to be serialized.</param>
    ''' <param name="type">Type according to which the object should be serialized.</param>
    ''' <returns><paramref name="object"/> serialized to a <see cref="System.String"/>, using <see cref="Object.ToString()"/>.</returns>
    Public Overrides Function Serialize([object] As Object, type As Type) As String
        ' A Nothing value throws NullReferenceException here. Numbers and dates are formatted with
        ' the current culture.
        Return [object].ToString()
    End Function

    ''' <summary>
    ''' Deserializes the object to the given type.
    ''' Will fail if the source type doesn't implement all the methods used by implicit casting.
    ''' </summary>
    ''' <param name="value">Serialized information about the object.</param>
    ''' <param name="type">Type according to which the object should be serialized.</param>
    ''' <returns>The object deserialized to the specified type.</returns>
    Public Overrides Function Deserialize(value As String, type As Type) As Object
        ' Applies Visual Basic conversion rules and user-defined conversion operators at run time.
        ' It throws InvalidCastException when no conversion from String exists.
        Return CTypeDynamic(value, type)
    End Function
End Class
End Namespace
