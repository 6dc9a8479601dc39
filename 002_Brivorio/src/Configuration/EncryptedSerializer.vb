Imports Brivorio.Serialization
Imports Brivorio.Util
Imports System.Text

Namespace Configuration
''' <summary>
''' Encrypts and passes all data to be serialzied and passed to the subserializer.
''' </summary>
Public Class EncryptedSerializer
    Inherits Serializer(Of String)

    ''' <summary>
    ''' Used twice: first to turn the value into text, then to turn the encrypted bytes back into
    ''' text. It must therefore handle Byte().
    ''' </summary>
    Private SubSerializer As Serializer(Of String)

    ''' <summary>
    ''' Data will be encoded using this encoding.
    ''' </summary>
    Public Property Encoding As Encoding = Encoding.UTF8

    ''' <summary>
    ''' Serialization-encoded key to use for encryption.
    ''' </summary>
    Private EncryptionKey As String

    ''' <summary>
    ''' Creates a new <see cref="EncryptedSerializer"/> that encrypts the data serialized by <paramref name="subSerializer"/>.
    ''' </summary>
    ''' <param name="subSerializer">The serializer to use after the values have been encrypted.</param>
    Public Sub New(subSerializer As Serializer(Of String))
        ' Without an explicit key, every instance uses the same key from the resources.
        Me.New(subSerializer, My.Resources.SerializerEncryptionKey)
    End Sub

    ''' <summary>
    ''' Creates a new <see cref="EncryptedSerializer"/> that encrypts the data serialized by <paramref name="subSerializer"/>.
    ''' </summary>
    ''' <param name="subSerializer">The serializer to use after the values have been encrypted.</param>
    ''' <param name="encryptionKey">The key to use for encryption.</param>
    Public Sub New(subSerializer As Serializer(Of String), encryptionKey As String)
        Me.SubSerializer = subSerializer
        Me.EncryptionKey = encryptionKey
    End Sub

    ''' <summary>
    ''' Serializes the <paramref name="source"/> object to a <see cref="System.String"/>.
    ''' </summary>
    ''' <param name="source">Object to be serialized.</param>
    ''' <param name="type">Type according to which the object should be serialized.</param>
    ''' <returns><paramref name="source"/> serialized to a <see cref="System.String"/>.</returns>
    Public Overrides Function Serialize(source As Object, type As Type) As String
        ' Steps: value to text, text to bytes with Encoding, bytes encrypted, encrypted bytes to
        ' text. Deserialize reverses these and must use the same Encoding and key.
        Dim preEncryptedData = SubSerializer.Serialize(source, type)
        Dim encryptedData = Encoding.GetBytes(preEncryptedData)
        encryptedData = ChecksumUtil.Encrypt(encryptedData, EncryptionKey)
        Return SubSerializer.Serialize(encryptedData, GetType(Byte()))
    End Function

    ''' <summary>
    ''' Checks if the object is serializable.
    ''' </summary>
    ''' <param name="type"></param>
    ''' <returns></returns>
    Public Overrides Function IsSerializable(type As Type) As Boolean
        ' Only the subserializer's support for the value type is checked here, not its support for
        ' Byte().
        Return SubSerializer.IsSerializable(type)
    End Function

    ''' <summary>
    ''' Deserializes the object to the given type.
    ''' </summary>
    ''' <param name="value">Serialized information about the object.</param>
    ''' <param name="type">Type according to which the object should be serialized.</param>
    ''' <returns>The object deserialized to the specified type.</returns>
    Public Overrides Function Deserialize(value As String, type As Type) As Object
        Try
            ' If decoding or decrypting fails, the stored text goes to the subserializer
            ' unchanged. So a value that was never encrypted can still be read.
            Dim encryptedData = DirectCast(SubSerializer.Deserialize(value, GetType(Byte())), Byte())
            encryptedData = ChecksumUtil.Decrypt(encryptedData, EncryptionKey)
            value = Encoding.GetString(encryptedData)
        Catch
            ' Ignore and keep going
        End Try
        Return SubSerializer.Deserialize(value, type)
    End Function
End Class
End Namespace
