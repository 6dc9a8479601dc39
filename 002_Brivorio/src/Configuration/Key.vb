Imports Brivorio.Serialization.Serialization
Imports Brivorio.Serialization

Namespace Configuration
''' <summary>
''' Representation of a typed configuration value key.
''' </summary>
''' <remarks>
''' A key contains the basic information of a configuration setting. When used with a specific configuration file (e.g. registry), the key can be used to get or set the value
''' without any additional information.
''' </remarks>
Public MustInherit Class Key
    Implements IKey

    ''' <summary>
    ''' Name of the configuration setting as it appears in the configuration file or elsewhere.
    ''' </summary>
    Public ReadOnly Property Name As String

    ''' <summary>
    ''' Type of the configuration value stored in this key.
    ''' </summary>
    Public ReadOnly Property Type As Type Implements IKey.Type

    ''' <summary>
    ''' Application scope of this key.
    ''' </summary>
    Public ReadOnly Property ApplicationScope As KeyApplicationScope

    ''' <summary>
    ''' Action to execute when trying to get a value that has never been set.
    ''' </summary>
    Public ReadOnly Property DefaultAction As KeyDefaultAction

    ''' <summary>
    ''' Default value to return, in case <see cref="DefaultAction"/> is set to <see cref="KeyDefaultAction.ReturnDefaultValue"/>
    ''' </summary>
    Public ReadOnly Property DefaultValue As Object Implements IKey.DefaultValue

    ''' <summary>
    ''' Serializer used to serialize this key.
    ''' </summary>
    Public Property Serializer As Serializer(Of String) = ConfigKeySerializer

    ''' <summary>
    ''' Checks if the key has been set, or if it should return its default value or throw an exception.
    ''' </summary>
    Public ReadOnly Property HasValue As Boolean Implements IKey.HasValue
        Get
            ' A key with a default counts as having a value even when nothing is stored.
            ' HasSetValue shows whether storage actually holds one.
            Return DefaultAction = KeyDefaultAction.ReturnDefaultValue OrElse HasSetValue
        End Get
    End Property

    ''' <summary>
    ''' True only when storage holds a value, whatever the default action is.
    ''' </summary>
    Public MustOverride ReadOnly Property HasSetValue As Boolean

    ''' <summary>
    ''' The stored value, or the default action's result when nothing is stored.
    ''' </summary>
    Public MustOverride Property Value As Object

    ''' <summary>
    ''' Deletes the entry of this key.
    ''' </summary>
    Public MustOverride Sub Delete() Implements IKey.Delete

    ''' <summary>
    ''' Creates a new key with the given name, application scope and default actions.
    ''' </summary>
    ''' <param name="type">Type of the key</param>
    ''' <param name="name">Name of the key.</param>
    ''' <param name="applicationScope">Application scope of the key.</param>
    ''' <param name="defaultAction">Action to execute when trying to get a value that has never been set.</param>
    ''' <param name="defaultValue">Default value to return, in case <paramref name="defaultAction"/> is set to <see cref="KeyDefaultAction.ReturnDefaultValue"/></param>
    Protected Sub New(type As Type, name As String, applicationScope As KeyApplicationScope, defaultAction As KeyDefaultAction, defaultValue As Object)
        Me._Type = type
        Me._Name = name
        Me._ApplicationScope = applicationScope
        Me._DefaultAction = defaultAction
        Me._DefaultValue = defaultValue
    End Sub

    ''' <summary>
    ''' Gets the current application ID value from <see cref="Config.CurrentApplicationID"/>, or <see cref="String.Empty"/> if this key isn't application-scoped.
    ''' </summary>
    ''' <exception cref="System.NullReferenceException">
    ''' If <see cref="Config.CurrentApplicationID"/> is not set and <see cref="ApplicationScope"/> is set to <see cref="KeyApplicationScope.Specific"/>
    ''' </exception>
    Protected Function GetApplicationIDOrEmpty() As String
        Dim appId As String

        ' General keys all share the empty ID and so one section. Specific keys need
        ' Config.CurrentApplicationID to be set before any read, write or delete.
        If ApplicationScope = KeyApplicationScope.Specific Then
            If Config.CurrentApplicationID IsNot Nothing Then
                appId = Config.CurrentApplicationID
            Else
                Throw New NullReferenceException("CurrentApplicationID not set")
            End If
        Else
            appId = String.Empty
        End If

        Return appId
    End Function

    ''' <summary>
    ''' Executes the default action for this key, and returns its value.
    ''' </summary>
    Protected Function DoDefaultAction() As Object
        Select Case Me.DefaultAction
            Case KeyDefaultAction.ReturnDefaultValue
                Return Me.DefaultValue
            Case KeyDefaultAction.ThrowException
                Throw New KeyNotSetException(Me.Name)
            ' Any other action value yields Nothing.
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Text that cannot be deserialized is logged and treated as unset. So a ThrowException key
    ''' throws KeyNotSetException even though a value is stored.
    ''' </summary>
    Protected Function FromString(value As String) As Object
        Try
            Return Serializer.Deserialize(value, Type)
        Catch tex As Exception
            Console.Error.WriteLine(String.Format("Deserialization error on key '{0}', value: '{1}'", Me.Name, value))
            Console.Error.WriteLine(tex.ToString())
            Return DoDefaultAction()
        End Try
    End Function
End Class
End Namespace
