Imports System.Globalization
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

''' <summary>
''' A dotted version number such as 1.0.624. Parts are compared one by one, a missing part counts as
''' 0, and Nothing is lower than any version. Written as its text in XML and in configuration keys.
''' </summary>
Public Class Version
    Implements IComparable(Of Version), IXmlSerializable

    ''' <summary>
    ''' Empty by default, so a Version from the parameterless constructor compares equal to Zero.
    ''' </summary>
    Private _Parts As Integer() = {}

    Public Shared ReadOnly Property Zero As New Version("0")

    ''' <summary>
    ''' For XmlSerializer, which fills the parts through ReadXml.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(text As String)
        ' NumberStyles.None rejects signs and spaces: "1.0.624" gives {1, 0, 624}, while "" or
        ' "1..2" throws FormatException.
        _Parts = text.Split("."c).Select(Function(p) Integer.Parse(p, NumberStyles.None, CultureInfo.InvariantCulture)).ToArray()
    End Sub

    Public Shared Function Max(a As Version, b As Version) As Version
        ' Ties return a; Max(Nothing, v) returns v.
        Return If(a >= b, a, b)
    End Function

    Public Shared Function Compare(a As Version, b As Version) As Integer
        ' When both are Nothing this gives 0 - 0 = 0; when only a is Nothing it gives -1.
        If a Is Nothing OrElse b Is Nothing Then Return If(a Is Nothing, 0, 1) - If(b Is Nothing, 0, 1)
        For i = 0 To Math.Max(a._Parts.Length, b._Parts.Length) - 1
            ' A missing part reads as 0, so "1.2" equals "1.2.0"; parts compare as numbers, so
            ' "1.10" is greater than "1.9".
            Dim diff = a._Parts.ElementAtOrDefault(i).CompareTo(b._Parts.ElementAtOrDefault(i))
            If diff <> 0 Then Return diff
        Next
        Return 0
    End Function

    Public Function CompareTo(other As Version) As Integer Implements IComparable(Of Version).CompareTo
        Return Compare(Me, other)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Return TypeOf obj Is Version AndAlso Compare(Me, DirectCast(obj, Version)) = 0
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Trailing zeros are dropped so that equal versions hash alike: "1.2.0" and "1.2" both
        ' reverse to {2, 1}, giving "2.1".
        Return String.Join(".", _Parts.Reverse().SkipWhile(Function(p) p = 0)).GetHashCode()
    End Function

    Public Overrides Function ToString() As String
        ' Keeps the parts as parsed, so "1.2.0" stays "1.2.0" even though it equals "1.2".
        Return String.Join(".", _Parts)
    End Function

    Public Shared Operator <(a As Version, b As Version) As Boolean
        Return Compare(a, b) < 0
    End Operator
    Public Shared Operator >(a As Version, b As Version) As Boolean
        Return Compare(a, b) > 0
    End Operator
    Public Shared Operator <=(a As Version, b As Version) As Boolean
        Return Compare(a, b) <= 0
    End Operator
    Public Shared Operator >=(a As Version, b As Version) As Boolean
        Return Compare(a, b) >= 0
    End Operator
    Public Shared Operator =(a As Version, b As Version) As Boolean
        Return Compare(a, b) = 0
    End Operator
    Public Shared Operator <>(a As Version, b As Version) As Boolean
        Return Compare(a, b) <> 0
    End Operator

    ''' <summary>
    ''' Lets ToStringSerializer (CTypeDynamic) read a configuration key's text back as a Version.
    ''' </summary>
    Public Shared Widening Operator CType(text As String) As Version
        Return New Version(text)
    End Operator

    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
        ' Parses the element text the same way as the String constructor, so bad text throws here.
        _Parts = New Version(reader.ReadElementContentAsString())._Parts
    End Sub

    Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteString(ToString())
    End Sub
End Class
