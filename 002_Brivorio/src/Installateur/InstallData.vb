Imports System.Xml.Serialization
Imports System.IO
Imports Brivorio.REST.ServeurActivation.Dto

Namespace Installateur
<XmlRoot("install")>
Public Class InstallData

    <XmlElement("partial")>
    Public Property [Partial] As Boolean

    <XmlElement("version")>
    Public Property Version As Version

    <XmlElement("launcherversion")>
    Public Property LauncherVersion As Version

    <XmlArray("serverfiles")>
    Public Property ServerFiles As List(Of File)

    <XmlArray("launcherfiles")>
    Public Property LauncherFiles As List(Of File)

    <XmlArray("sqlscripts")>
    Public Property SqlScripts As List(Of SqlScript)

    <XmlArray("dacpacs")>
    Public Property Dacpacs As List(Of DacPac)

    <XmlArray("extensions")>
    Public Property Extensions As List(Of Extension)

    <XmlArray("etiquettes")>
    Public Property Etiquettes As List(Of Etiquette)

    ''' <summary>
    ''' Wraps the string in a StringReader and hands off to the TextReader overload, so all three
    ''' loaders parse the same way.
    ''' </summary>
    Shared Function Load(xml As String) As InstallData
        Return Load(New StringReader(xml))
    End Function

    ''' <summary>
    ''' The reader is disposed by Using once deserialization returns or throws.
    ''' </summary>
    Shared Function Load(filePath As FileInfo) As InstallData
        Using reader = filePath.OpenText()
            Return Load(reader)
        End Using
    End Function

    ''' <summary>
    ''' A new XmlSerializer is built on each call, and malformed XML surfaces as an
    ''' InvalidOperationException from Deserialize.
    ''' </summary>
    Shared Function Load(reader As TextReader) As InstallData
        Dim s As New XmlSerializer(GetType(InstallData))
        Return DirectCast(s.Deserialize(reader), InstallData)
    End Function

    ''' <summary>
    ''' Creates or overwrites the file with indented XML. The read-only Type properties are not
    ''' written, because XmlSerializer skips members without a setter.
    ''' </summary>
    Sub Save(fileName As String)
        Dim s As New XmlSerializer(GetType(InstallData))
        Using writer = Xml.XmlWriter.Create(fileName, New Xml.XmlWriterSettings With {
            .Indent = True
        })
            s.Serialize(writer, Me)
        End Using
    End Sub

    ''' <summary>
    ''' Yields server files, launcher files, SQL scripts, dacpacs, extensions and etiquettes in that
    ''' order. Every list must be non-Nothing, since Concat rejects a null source. The sequence is
    ''' lazy, so changes made to the lists before it is enumerated show up in the result.
    ''' </summary>
    Function GetResources() As IEnumerable(Of IInstallerResource)
        Return Enumerable.Empty(Of IInstallerResource)().
            Concat(ServerFiles).
            Concat(LauncherFiles).
            Concat(SqlScripts).
            Concat(Dacpacs).
            Concat(Me.Extensions).
            Concat(Etiquettes)
    End Function

    <XmlType("file")>
    Class File
        Implements IInstallerResource

        ''' <summary>
        ''' Fixed by the initializer, so a deserialized item reports its kind from its class rather
        ''' than from anything in the XML.
        ''' </summary>
        Public ReadOnly Property Type As InstallerResourceType = InstallerResourceType.File Implements IInstallerResource.Type
        Public Property Name As String Implements IInstallerResource.Name
        Public Property Checksum As String Implements IInstallerResource.Checksum
        Public Property Version As Version Implements IInstallerResource.Version
    End Class

    <XmlType("sqlscript")>
    Class SqlScript
        Implements IInstallerResource

        Public ReadOnly Property Type As InstallerResourceType = InstallerResourceType.SqlScript Implements IInstallerResource.Type
        Public Property Name As String Implements IInstallerResource.Name

        ''' <summary>
        ''' Order and FailOnError are only carried through the XML here, and nothing in this class
        ''' acts on them.
        ''' </summary>
        <XmlElement("order")>
        Public Property Order As Integer

        <XmlElement("failonerror")>
        Public Property FailOnError As Boolean

        Public Property Checksum As String Implements IInstallerResource.Checksum
        Public Property Version As Version Implements IInstallerResource.Version
    End Class

    <XmlType("dacpac")>
    Class DacPac
        Implements IInstallerResource

        Public ReadOnly Property Type As InstallerResourceType = InstallerResourceType.Dacpac Implements IInstallerResource.Type
        Public Property Name As String Implements IInstallerResource.Name
        Public Property Checksum As String Implements IInstallerResource.Checksum
        Public Property Version As Version Implements IInstallerResource.Version
    End Class

    <XmlType("extension")>
    Class Extension
        Implements IInstallerResource

        Public ReadOnly Property Type As InstallerResourceType = InstallerResourceType.Extension Implements IInstallerResource.Type

        ''' <summary>
        ''' Serialized as &lt;id&gt;, while Name, Checksum and Version have no attribute and keep
        ''' their property names as element names.
        ''' </summary>
        <XmlElement("id")>
        Public Property ID As Integer

        Public Property Name As String Implements IInstallerResource.Name
        Public Property Checksum As String Implements IInstallerResource.Checksum
        Public Property Version As Version Implements IInstallerResource.Version
    End Class

    <XmlType("etiquette")>
    Class Etiquette
        Implements IInstallerResource

        Public ReadOnly Property Type As InstallerResourceType = InstallerResourceType.Etiquette Implements IInstallerResource.Type

        <XmlElement("id")>
        Public Property ID As Integer

        Public Property Name As String Implements IInstallerResource.Name

        ''' <summary>
        ''' This is a HashSet, so repeated &lt;id&gt; entries under &lt;sections&gt; collapse to one
        ''' on load, and the order they are written back in need not match the input.
        ''' </summary>
        <XmlArray("sections")>
        <XmlArrayItem("id")>
        Public Property Sections As HashSet(Of String)

        <XmlElement("setnouvetiqreq")>
        Public Property SetNouvEtiqReq As Boolean

        <XmlElement("caisse")>
        Public Property Caisse As Boolean

        <XmlElement("gendeductinv")>
        Public Property GenDeductInv As Boolean

        <XmlElement("demanderqte")>
        Public Property DemanderQte As Boolean

        Public Property Checksum As String Implements IInstallerResource.Checksum
        Public Property Version As Version Implements IInstallerResource.Version
    End Class

End Class

Public Module InstallDataUtil
    ''' <summary>
    ''' Holds one prefix per resource type. Plain files get an empty prefix and every other type
    ''' gets a bracketed tag.
    ''' </summary>
    Private _Prefixes As New Dictionary(Of InstallerResourceType, String) From {
        {InstallerResourceType.File, String.Empty},
        {InstallerResourceType.SqlScript, "[Sql]"},
        {InstallerResourceType.Dacpac, "[Dacpac]"},
        {InstallerResourceType.Extension, "[Extension]"},
        {InstallerResourceType.Etiquette, "[Etiquette]"}
    }

    ''' <summary>
    ''' Returns the shared dictionary itself, so any change a caller makes is seen by every other
    ''' user.
    ''' </summary>
    Public ReadOnly Property Prefixes As Dictionary(Of InstallerResourceType, String)
        Get
            Return _Prefixes
        End Get
    End Property

End Module

End Namespace
