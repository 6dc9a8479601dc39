Imports Brivorio.Extensions

Namespace Util
''' <summary>
''' A list of methods to run
''' </summary>
''' <remarks></remarks>
Public Class Patchwork
    Inherits List(Of Patch)

    ''' <summary>
    ''' Add code back compatibility by running patches
    ''' </summary>
    ''' <param name="currentVersion"></param>
    ''' <remarks></remarks>
    Public Sub Apply(currentVersion As Version)
        ' Only patches newer than currentVersion run. A patch with an equal version counts as
        ' already applied.
        Me.Where(Function(p) p.Version > currentVersion).ForEach(Sub(p) p.Action.Invoke())
    End Sub

End Class

''' <summary>
''' Represents a patch
''' </summary>
''' <remarks></remarks>
Public Class Patch

    ''' <summary>
    ''' Creates an instance of Patch
    ''' </summary>
    ''' <param name="version">The version that the patch belongs to</param>
    ''' <param name="action">The action for backward compatibility</param>
    Sub New(version As Version, action As PatchAction)
        Me._Version = version
        Me._Action = action
    End Sub

    ''' <summary>
    ''' Gets the action
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Action As PatchAction

    ''' <summary>
    ''' Gets the version that the patch
    ''' belongs
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Version As Version

End Class

''' <summary>
''' An object for manually fixing a 
''' backwards compatibility issue with 
''' an object
''' </summary>
''' <remarks></remarks>
Public Class Patchwork(Of T)
    Inherits List(Of Patch(Of T))

    ''' <summary>
    ''' Gets the latest version of a 
    ''' patch in the work
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Version As Version
        Get
            ' An empty list returns Nothing.
            Dim latest As Version = Nothing
            For Each entry In Me
                If latest Is Nothing Then
                    latest = entry.Version
                Else
                    latest = Brivorio.Version.Max(latest, entry.Version)
                End If
            Next
            Return latest
        End Get
    End Property

    ''' <summary>
    ''' Add back compatibility by running patches
    ''' </summary>
    ''' <param name="currentVersion">The current version of code to compare (if the compared version is higher than the code version)</param>
    ''' <param name="obj">The obj to operate on</param>
    ''' <remarks></remarks>
    Public Sub Apply(currentVersion As Version, ByRef obj As T)
        ' Patches run in the order they were added, not sorted by version. Add them oldest first
        ' when later patches rely on earlier ones.
        For Each entry In Me.Where(Function(p) p.Version > currentVersion)
            entry.Action.Invoke(obj)
        Next
    End Sub
End Class

''' <summary>
''' Represents a patch
''' </summary>
''' <remarks></remarks>
Public Class Patch(Of T)

    ''' <summary>
    ''' Creates an instance of Patch
    ''' </summary>
    ''' <param name="version">The version that the patch belongs to</param>
    ''' <param name="action">The action for backward compatibility</param>
    Sub New(version As Version, action As PatchAction(Of T))
        Me._Version = version
        Me._Action = action
    End Sub

    ''' <summary>
    ''' Gets the action
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Action As PatchAction(Of T)

    ''' <summary>
    ''' Gets the version that the patch
    ''' belongs
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Version As Version

End Class
End Namespace
