Imports Brivorio
Namespace Global.System
''' <summary>
''' Declared in namespace System so these extensions are available without importing Brivorio.Util.
''' </summary>
Public Module EnumExtensions
    <Runtime.CompilerServices.Extension()>
    Public Function GetDescription(ByVal value As [Enum]) As String
        Return Brivorio.Util.EnumUtil.GetDescription(value)
    End Function

    <Runtime.CompilerServices.Extension()>
    Public Function GetFlags(ByVal value As [Enum]) As [Enum]()
        Return Brivorio.Util.EnumUtil.GetFlags(value)
    End Function
End Module
End Namespace
