' Exposes a process-wide default serializer and shortcut functions that forward to it, so
' replacing Serializer changes what every shortcut uses. ConfigKeySerializer chains that default
' with a ToStringSerializer as backup. The Or is evaluated once at initialization, so
' ConfigKeySerializer keeps the serializer that was the default at that moment.
Imports Brivorio.Configuration
Namespace Serialization

Public Module Serialization
    Property Serializer As Serializer(Of String) _
        = New BrivorioSerializer
    ''' <summary>
    ''' Declared after Serializer so that its initializer reads an already created default.
    ''' </summary>
    Property ConfigKeySerializer As Serializer(Of String) = _
            Serializer _
            Or New ToStringSerializer()

    Public Function Serialize(source As Object, type As Type) As String
        Return (Serializer.Serialize(source, type))
    End Function
    Public Function Deserialize(source As String, type As Type) As Object
        Return (Serializer.Deserialize(source, type))
    End Function
    Public Function IsSerializable(type As Type) As Boolean
        Return (Serializer.IsSerializable(type))
    End Function

    ''' <summary>
    ''' Uses the runtime type, so Nothing throws and a boxed Nullable is treated as its underlying
    ''' type. Use Serialize(Of T) for nullables.
    ''' </summary>
    Public Function Serialize(source As Object) As String
        Return Serialize(source, source.GetType)
    End Function

    ''' <summary>
    ''' T supplies the type explicitly, because source is typed Object here.
    ''' </summary>
    Public Function Serialize(Of T)(source As Object) As String
        Return Serialize(source, GetType(T))
    End Function

    Public Function Deserialize(Of T)(source As String) As T
        Return CType(Deserialize(source, GetType(T)), T)
    End Function

    'typed
    Public Function DeserializeList(Of T)(source As String) As List(Of T)
        ' These go through the current Serializer's Deserialize override with the closed generic
        ' type, so that serializer's own checks apply.
        Return Serializer.Deserialize(Of List(Of T))(source)
    End Function

    Public Function DeserializeArray(Of T)(source As String) As T()
        Return Serializer.Deserialize(Of T())(source)
    End Function

    Public Function DeserializeDictionary(Of K, V)(source As String) As _
        Dictionary(Of K, V)
        Return Serializer.Deserialize(Of Dictionary(Of K, V))(source)
    End Function

    Public Function DeserializeNullable(Of T As Structure)(source As String) As _
        Nullable(Of T)
        Return Serializer.Deserialize(Of Nullable(Of T))(source)
    End Function

    Public Function Encrypted(serializer As Serializer(Of String)) As _
            EncryptedSerializer
        Return New EncryptedSerializer(serializer)

    End Function

    Public Function Encrypted(serializer As Serializer(Of String), _
                              key As String) As EncryptedSerializer
        Return New EncryptedSerializer(serializer, key)
    End Function
End Module

End Namespace
