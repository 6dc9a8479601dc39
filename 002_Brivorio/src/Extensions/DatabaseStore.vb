' Extension settings are stored as serialized strings in ExtensionData rows, keyed by assembly ID,
' type name and key, plus the current PosteID when the store is local. Get and Put both find the
' row through GetExtensionData inside a NewBrivorioDB scope. Put creates the row when it is
' missing, then submits. The encrypted methods sit on top of the string Get and Put. An encrypted
' value is first encrypted-serialized, and that text is then serialized again as a plain string.
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Extensions
Imports Brivorio.Serialization
Imports Brivorio.Util

Namespace Extensions
Public Class DatabaseStore : Inherits DataStore

    Private Serializer As Serializer(Of String) = Brivorio.Serialization.Serialization.Serializer
    Private EncryptedSerializer As Serializer(Of String) = Brivorio.Serialization.Serialization.Encrypted(Serializer)

    Private ReadOnly _asmID As Integer
    Private ReadOnly _typeName As String

    Private ReadOnly _local As Boolean
    Private ReadOnly Property PosteID As Guid?
        Get
            ' A local store tags rows with the configured PosteID. A shared store uses Nothing,
            ' which matches rows without a PosteID.
            Return If(_local, New Guid?(Config.PosteID.Value), Nothing)
        End Get
    End Property

    Public Sub New(ByVal asmID As Integer, ByVal typeName As String, ByVal local As Boolean)
        _asmID = asmID
        _typeName = typeName
        _local = local
    End Sub

    Public Overrides Function [Get](Of T)(ByVal key As String, Optional ByVal [default] As T = Nothing) As T

        Using NewBrivorioDB(False)

            Dim data = GetExtensionData(key)
            ' A missing row returns the caller's default without any deserialization.
            If data Is Nothing Then Return [default]

            Return Serializer.Deserialize(Of T)(data.Value)
        End Using

    End Function

    Public Overrides Sub Put(Of T)(ByVal key As String, ByVal value As T)

        ' Serializing before the scope opens means a serialization failure throws before any
        ' database work.
        Dim text = Serializer.Serialize(value)

        Using NewBrivorioDB(False)

            Dim data = GetExtensionData(key)
            Dim exists = Not data Is Nothing

            If Not exists Then
                ' A new row carries every column that GetExtensionData filters on, so the next
                ' lookup for this key finds it.
                data = New ExtensionData With {.FK_AssemblyID = _asmID, .TypeName = _typeName, .FK_PosteID = PosteID, .Key = key}
                data.Insert(False)
            End If
            ' Value is set for both new and existing rows, so a second Put with the same key
            ' overwrites the value.
            data.Value = text
            BrivorioDB.SubmitChanges()

        End Using

    End Sub

    Private Function GetExtensionData(ByVal key As String) As ExtensionData
        Dim query = From e In ExtensionData.Table
                    Where e.FK_AssemblyID = _asmID
                    Where e.TypeName = _typeName
                    Where e.Key = key
        Dim currentPosteID = PosteID
        ' Local stores see only their own PosteID's rows, and shared stores see only rows with no
        ' PosteID. The two scopes therefore never read each other's value for the same key.
        If currentPosteID.HasValue Then
            query = From e In query Where e.FK_PosteID.Value = currentPosteID.Value
        Else
            query = From e In query Where Not e.FK_PosteID.HasValue
        End If
        Return query.FirstOrDefault()
    End Function

    Public Overrides Function GetEncrypted(Of T)(ByVal key As String, Optional ByVal [default] As T = Nothing) As T

        ' Reading as String undoes the plain serialization that PutEncrypted adds around the
        ' encrypted text.
        Dim value = [Get](Of String)(key, Nothing)
        If value Is Nothing Then Return [default]

        Return EncryptedSerializer.Deserialize(Of T)(value)

    End Function

    Public Overrides Sub PutEncrypted(Of T)(ByVal key As String, ByVal value As T)
        Put(Of String)(key, EncryptedSerializer.Serialize(value))
    End Sub

End Class
End Namespace
