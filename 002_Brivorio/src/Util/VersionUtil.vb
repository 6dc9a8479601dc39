' Keeps only the installer resources whose Version is strictly greater than the given one, so
' resources with an equal version are dropped.
Namespace Util

    Public Module VersionUtil
        Public Function WhereGreater(Of T As Installateur.IInstallerResource)(ByVal source As IEnumerable(Of T), ByVal version As Version) As IEnumerable(Of T)
            Return source.Where(Function(e) e.Version > version)
        End Function
    End Module
End Namespace
