Imports System.IO
Imports System.Runtime.CompilerServices

Namespace Util
Public Module StringUtil

    ''' <summary>
    ''' Creates a FileInfo object from a string that represents a file path.
    ''' </summary>
    <Extension()>
    Public Function AsFileInfo(source As String) As FileInfo
        Return New FileInfo(source)
    End Function

    ''' <summary>
    ''' Serializes the XML.
    ''' </summary>
    ''' <typeparam name="T">Type of the object to serialize</typeparam>
    <Extension()>
    Public Function SerializeXml(Of T)(source As T) As String
        ' The serializer is built for the declared type T, not the runtime type of source.
        Dim xmlSerializer As New Xml.Serialization.XmlSerializer(GetType(T))

        Using writer As New StringWriter
            xmlSerializer.Serialize(writer, source)
            ' StringWriter reports UTF-16, so the XML declaration in the result says utf-16
            ' whatever encoding the text is later saved in.
            Return writer.ToString()
        End Using
    End Function

    ''' <summary>
    ''' Deserializes the XML to a specified type.
    ''' </summary>
    ''' <typeparam name="T">Type of the object to deserialize to.</typeparam>
    <Extension()>
    Public Function DeserializeXml(Of T)(source As String) As T
        Dim xmlSerializer As New Xml.Serialization.XmlSerializer(GetType(T))

        Using reader As New StringReader(source)
            ' Deserialize returns Object, which is converted to T. A root element that does not
            ' match T throws.
            Return xmlSerializer.Deserialize(reader)
        End Using
    End Function

    ''' <summary>
    ''' Deserializes the XML to a specified type.
    ''' </summary>
    ''' <typeparam name="T">Type of the object to deserialize to.</typeparam>
    <Extension()>
    Public Function DeserializeXml(Of T)(file As FileInfo) As T
        Dim xmlSerializer As New Xml.Serialization.XmlSerializer(GetType(T))

        Using stream = file.OpenRead
            Return xmlSerializer.Deserialize(stream)
        End Using
    End Function

    ''' <summary>
    ''' Serializes the XML to a file.
    ''' </summary>
    ''' <typeparam name="T">Type of the object to serialize</typeparam>
    <Extension()>
    Public Sub SerializeXmlToFile(Of T)(source As T, file As FileInfo)
        Dim xmlSerializer As New Xml.Serialization.XmlSerializer(GetType(T))

        ' FileInfo.Create truncates an existing file before writing.
        Using stream = file.Create
            xmlSerializer.Serialize(stream, source)
        End Using
    End Sub

    ''' <summary>
    ''' Removes all the diacritics from a text.
    ''' </summary>
    <Extension()>
    Public Function RemoveDiacritics(text As String) As String
        ' Case is kept, so "É" becomes "E" and "é" becomes "e".
        Return CharMapper.IgnoreAccents(False).Map(text)
    End Function

    ''' <summary>
    ''' Determines whether two Unicode characters are equal after we remove accents, and in the specified comparison type.
    ''' </summary>
    <Extension()>
    Public Function EqualsIgnoreAccents(a As Char, b As Char, Optional ignoreCase As Boolean = False) As Boolean
        ' A new mapper is built on each call, so setting IgnoreCase here never affects other
        ' callers of the shared map.
        Dim mapper = CharMapper.IgnoreAccents(False)
        mapper.IgnoreCase = ignoreCase
        Return mapper.Equals(a, b)
    End Function

    ''' <summary>
    ''' Determines whether two strings are equal after we remove accents, and in the specified comparison type.
    ''' </summary>
    <Extension()>
    Public Function EqualsIgnoreAccents(a As String, b As String, Optional ignoreCase As Boolean = False) As Boolean
        Dim mapper = CharMapper.IgnoreAccents(False)
        mapper.IgnoreCase = ignoreCase
        Return mapper.Equals(a, b)
    End Function

    ''' <summary>
    ''' Determines whether the first string contains the second after we remove accents, and in the specified comparison type.
    ''' </summary>
    <Extension()>
    Public Function ContainsIgnoreAccents(a As String, b As String, Optional ignoreCase As Boolean = False) As Boolean
        Dim mapper = CharMapper.IgnoreAccents(False)
        mapper.IgnoreCase = ignoreCase
        Return mapper.Contains(a, b)
    End Function

    ''' <summary>
    ''' Returns an invariant culture decimal from a string.
    ''' </summary>
    ''' <param name="s"></param>
    ''' <remarks></remarks>
    Public Function GetDecimal(s As String) As Decimal
        ' Commas and dots are both read as decimal points, so "1,5" gives 1.5. Text with group
        ' separators, such as "1,234.5", becomes "1.234.5" and throws.
        Return Decimal.Parse(s.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Tries to return a parsed decimal value from a string.
    ''' </summary>
    ''' <param name="s"></param>
    ''' <param name="result"></param>
    Public Function TryParseDecimal(s As String, ByRef result As Decimal) As Boolean
        ' Float allows a sign, surrounding spaces and an exponent ("1e3" gives 1000), but no group
        ' separators.
        Return Decimal.TryParse(s.Replace(",", "."), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, result)
    End Function


End Module
End Namespace
