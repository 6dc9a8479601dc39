Namespace Extensions
''' <summary>
''' What every plug-in derives from. The program loads a plug-in through LoadExtensionType, which
''' attaches its log handler and its data store before calling OnLoad.
''' </summary>
Public MustInherit Class ExtensionBase

    Public Event MessageLogged(sender As ExtensionBase, message As String)

    ''' <summary> Where the plug-in's data is kept: shared by all workstations or per workstation. </summary>
    Public Overridable ReadOnly Property DataScope As ExtensionDataScope = ExtensionDataScope.Remote

    Public Property Data As DataStore

    Public Overridable ReadOnly Property DisplayName As String
        Get
            Return Me.GetType().Name
        End Get
    End Property

    Public Overridable ReadOnly Property HasConfig As Boolean
        Get
            Return GetConfigInfo().Any()
        End Get
    End Property

    ''' <summary> The settings the plug-in reads from its data store. </summary>
    Public Overridable Function GetConfigInfo() As IEnumerable(Of ConfigInfoEntry)
        Return {}
    End Function

    Public Overridable Sub OnLoad()
    End Sub

    Protected Sub LogMessage(message As String)
        RaiseEvent MessageLogged(Me, message)
    End Sub

End Class

Public Enum ExtensionDataScope
    Remote
    RemoteAndLocal
End Enum

Public Class ConfigInfoEntry
    Public Property Name As String
    Public Property DisplayName As String
    Public Property Description As String
    Public Property DefaultValue As String
End Class

''' <summary> A plug-in's key/value settings. </summary>
Public MustInherit Class DataStore
    Public MustOverride Function [Get](Of T)(key As String, Optional [default] As T = Nothing) As T
    Public MustOverride Sub Put(Of T)(key As String, value As T)
    Public MustOverride Function GetEncrypted(Of T)(key As String, Optional [default] As T = Nothing) As T
    Public MustOverride Sub PutEncrypted(Of T)(key As String, value As T)
End Class
End Namespace
