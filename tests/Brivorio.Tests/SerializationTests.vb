Imports System.Drawing
Imports Brivorio.Configuration
Imports Brivorio.Serialization

''' <summary> BrivorioSerializer, ToStringSerializer, EncryptedSerializer. </summary>
Public Class SerializationTests
    ''' <summary>
    ''' One serializer for all the checks of a test.
    ''' </summary>
    Private ReadOnly Serializer As New BrivorioSerializer()

    <Fact>
    Public Sub NestedValuesRoundTripThroughEverySerializer()
        ' The key and strings hold :, /, \, a comma and an empty string, and all must come back
        ' unchanged.
        Dim value As New Dictionary(Of String, List(Of Tuple(Of Integer, String))) From {
            {"a:b/c\", New List(Of Tuple(Of Integer, String)) From {Tuple.Create(1, "x,y"), Tuple.Create(2, "")}}}
        Dim text = Serializer.Serialize(value)
        Dim back = Serializer.Deserialize(Of Dictionary(Of String, List(Of Tuple(Of Integer, String))))(text)
        Assert.Equal(value.Single().Value, back("a:b/c\"))
        ' Colours are written as # and eight hex digits, alpha first.
        Assert.Equal("#FFFF0000", Serializer.Serialize(Color.Red))
        ' An eight-element Tuple.Create nests the eighth item in a Tuple(Of Integer), so the type
        ' argument ends with that.
        Dim eight = Tuple.Create(1, 2, 3, 4, 5, 6, 7, 8)
        Assert.Equal(eight, Serializer.Deserialize(Of Tuple(Of Integer, Integer, Integer, Integer, Integer, Integer, Integer, Tuple(Of Integer)))(Serializer.Serialize(eight)))

        ' Wraps ConfigKeySerializer, which writes the plain text before encryption.
        Dim encrypted As New EncryptedSerializer(Serialization.Serialization.ConfigKeySerializer)
        Dim cipher = encrypted.Serialize(Of Size)(New Size(3, 4))
        ' The cipher differs from "3,4", the plain form of this Size.
        Assert.NotEqual("3,4", cipher)
        Assert.Equal(New Size(3, 4), encrypted.Deserialize(Of Size)(cipher))
        ' A value stored before encryption was turned on still reads.
        Assert.Equal(New Size(3, 4), encrypted.Deserialize(Of Size)("3,4"))

        ' ConfigKeySerializer writes a Version as its dotted text, which ToStringSerializer reads
        ' back.
        Dim version = Serialization.Serialization.ConfigKeySerializer.Serialize(New Version("2.10"))
        Assert.Equal("2.10", version)
        Assert.Equal(New Version("2.10"), New ToStringSerializer().Deserialize(Of Version)(version))
    End Sub

    <Fact>
    Public Sub EmptyListsNullablesAndUnsupportedTypes()
        ' An empty list gives "" and a list with one empty string gives "/", so the two stay
        ' distinct.
        Assert.Equal("", Serializer.Serialize(New List(Of String)))
        Assert.Equal("/", Serializer.Serialize(New List(Of String) From {""}))
        Assert.Empty(Serializer.Deserialize(Of List(Of String))(""))
        Assert.Equal("", Serializer.Deserialize(Of List(Of String))("/").Single())

        ' A nullable writes NULL for Nothing and puts * before a value.
        Assert.Equal("NULL", Serializer.Serialize(Of Integer?)(Nothing))
        Assert.Equal("*5", Serializer.Serialize(Of Integer?)(5))
        Assert.Null(Serializer.Deserialize(Of Integer?)("NULL"))
        Assert.Equal(5, Serializer.Deserialize(Of Integer?)("*5"))

        ' Object has no supported form, so Serialize throws, and a list of Object is reported as
        ' not serializable.
        Assert.Throws(Of NotSerializableException)(Function() Serializer.Serialize(New Object(), GetType(Object)))
        Assert.False(Serializer.IsSerializable(GetType(List(Of Object))))
    End Sub
End Class
