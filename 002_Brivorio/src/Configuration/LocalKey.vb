' Stores configuration keys as attributes in the XML file named by Config.LocalSettingsFile.
' Entries are grouped under application elements, one per application ID. Each get, set and delete
' loads the whole file again. GetEntry and GetApplication then find or create the needed elements
' in memory. Only the setter and a Delete that removes something save the document, so elements
' created during a read never reach the disk. The generic subclass adds typed access and chooses
' between throwing and returning a default for unset keys.
Imports System.IO
Imports System.Xml.Linq

Namespace Configuration
Public Class LocalKey
    Inherits Key

    ' XML element names
    Private Const RootElmt = "config"
    ''' <summary>
    ''' Together these names form the layout &lt;config&gt;&lt;application id="…"&gt;&lt;entry
    ''' key="…" value="…"/&gt;&lt;/application&gt;&lt;/config&gt;. General-scoped applications have
    ''' no id.
    ''' </summary>
    Private Const ApplicationElmt = "application"
    Private Const ApplicationIdAttr = "id"
    Private Const EntryElmt = "entry"
    Private Const KeyAttr = "key"
    Private Const ValueAttr = "value"

    Public Sub New(type As Type, name As String, applicationScope As KeyApplicationScope, defaultAction As KeyDefaultAction, defaultValue As Object)
        MyBase.New(type, name, applicationScope, defaultAction, defaultValue)
    End Sub

    Public Overrides ReadOnly Property HasSetValue As Boolean
        Get
            ' A missing file, or an entry without a value attribute, counts as unset.
            If Not File.Exists(Config.LocalSettingsFile) Then
                Return False
            End If

            Dim document As XDocument = XDocument.Load(Config.LocalSettingsFile)
            Dim entry = GetEntry(document)

            Return entry.Attribute(ValueAttr) IsNot Nothing
        End Get
    End Property

    Public Overrides Property Value As Object
        Get
            If Not File.Exists(Config.LocalSettingsFile) Then
                ' DoDefaultAction returns DefaultValue or throws KeyNotSetException, depending on
                ' DefaultAction.
                Return DoDefaultAction()
            End If

            Dim document As XDocument = XDocument.Load(Config.LocalSettingsFile)
            Dim entry = GetEntry(document)

            If entry.Attribute(ValueAttr) Is Nothing Then
                Return DoDefaultAction()
            Else
                ' FromString deserializes with the key's Serializer. If that fails, it writes the
                ' error to standard error and falls back to the default action.
                Return FromString(entry.Attribute(ValueAttr).Value)
            End If
        End Get
        Set(value As Object)
            Dim document As XDocument

            If Not File.Exists(Config.LocalSettingsFile) Then
                ' A new document holds only the root. GetEntry adds the application and entry
                ' elements, and Save creates the file.
                document = New XDocument(New XElement(RootElmt))
            Else
                document = XDocument.Load(Config.LocalSettingsFile)
            End If

            Dim entry = GetEntry(document)

            ' The attribute is added empty first, so a single assignment below covers both new and
            ' existing entries.
            If entry.Attribute(ValueAttr) Is Nothing Then
                entry.Add(New XAttribute(ValueAttr, String.Empty))
            End If

            entry.Attribute(ValueAttr).Value = Serializer.Serialize(value, Me.Type)

            document.Save(Config.LocalSettingsFile)
        End Set
    End Property

    Public Overrides Sub Delete()
        If Not File.Exists(Config.LocalSettingsFile) Then Exit Sub

        Dim document As XDocument = XDocument.Load(Config.LocalSettingsFile)
        Dim entry = GetEntry(document)

        ' The whole entry element is removed. An empty application element can remain. When
        ' nothing is removed the document is not saved, so any elements GetEntry created are
        ' dropped.
        If entry.Attribute(ValueAttr) IsNot Nothing Then
            entry.Remove()
            document.Save(Config.LocalSettingsFile)
        End If
    End Sub

    ''' <summary>
    ''' Retrieves an entry element in the given XDocument, or creates it if nonexistent.
    ''' </summary>
    ''' <param name="document">The document from which to retrieve the element.</param>
    Private Function GetEntry(document As XDocument) As XElement
        Dim app = GetApplication(document)

        'Retrieve the entry element.
        Dim entry = app.Elements(EntryElmt).FirstOrDefault(
            Function(e)
                Dim attribute As XAttribute = e.Attribute(KeyAttr)
                If attribute Is Nothing Then Return False

                ' Names are compared case-sensitively, and the first matching entry wins.
                Return attribute.Value = Me.Name
            End Function)

        'Create an entry element if none was found to exist.
        If entry Is Nothing Then
            entry = New XElement(EntryElmt, New XAttribute(KeyAttr, Me.Name))
            app.Add(entry)
        End If

        Return entry
    End Function

    ''' <summary>
    ''' Retrieves an application element in the given XDocument, or creates it if nonexistent.
    ''' </summary>
    ''' <param name="document">The document from which to retrieve the element.</param>
    Private Function GetApplication(document As XDocument) As XElement
        ' For Specific scope this throws before the document is searched if
        ' Config.CurrentApplicationID is unset.
        Dim applicationId = GetApplicationIDOrEmpty()

        'Retrieve the application element.
        Dim application = document.Root.Elements(ApplicationElmt).FirstOrDefault(
            Function(a)
                Dim idAttr As XAttribute = a.Attribute(ApplicationIdAttr)

                ' For a general key the ID is "". That matches an application without an id, and
                ' also one with id="".
                If idAttr IsNot Nothing Then
                    Return idAttr.Value = applicationId
                Else
                    Return String.IsNullOrEmpty(applicationId)
                End If
            End Function)

        'Create an application element if none was found to exist.
        If application Is Nothing Then
            application = New XElement(ApplicationElmt)

            If Not String.IsNullOrEmpty(applicationId) Then
                application.Add(New XAttribute(ApplicationIdAttr, applicationId))
            End If

            document.Root.Add(application)
        End If

        Return application
    End Function
End Class

Public Class LocalKey(Of T)
    Inherits LocalKey
    Implements IKey(Of T)

    Public Sub New(name As String, Optional applicationScope As KeyApplicationScope = KeyApplicationScope.General)
        ' With no default given, reading an unset key throws KeyNotSetException.
        MyBase.New(GetType(T), name, applicationScope, KeyDefaultAction.ThrowException, Nothing)
    End Sub

    Public Sub New(name As String, applicationScope As KeyApplicationScope, defaultValue As T)
        MyBase.New(GetType(T), name, applicationScope, KeyDefaultAction.ReturnDefaultValue, defaultValue)
    End Sub

    Public Sub New(name As String, defaultValue As T)
        Me.New(name, KeyApplicationScope.General, defaultValue)
    End Sub

    Public Shadows Property Value As T Implements IKey(Of T).Value
        Get
            ' Throws InvalidCastException if the default or deserialized value is not a T.
            Return DirectCast(MyBase.Value, T)
        End Get
        Set(value As T)
            MyBase.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Each conversion reads the settings file again.
    ''' </summary>
    Public Shared Widening Operator CType(key As LocalKey(Of T)) As T
        Return key.Value
    End Operator
End Class
End Namespace
