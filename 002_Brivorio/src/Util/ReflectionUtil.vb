Imports System.Reflection

Namespace Util
Public Module ReflectionUtil
    Function CreateInstance(Of T)(source As Type) As T
        ' Requires a public parameterless constructor; the Object result is converted to T on
        ' return.
        Return Activator.CreateInstance(source)
    End Function

    Sub SetProperty(Of T)([object] As Object, [property] As String, value As T)
        ' An unknown property name makes GetProperty return Nothing, so SetValue then throws
        ' NullReferenceException.
        [object].GetType().GetProperty([property]).SetValue([object], value)
    End Sub

    Function GetProperty(Of T)([object] As Object, name As String) As T
        ' Delegates to the untyped overload and converts its Object result to T.
        Return GetProperty([object], name)
    End Function

    Function GetProperty([object] As Object, name As String) As Object
        ' Only public instance properties are found, so static or non-public ones fail the same
        ' way.
        Return [object].GetType.GetProperty(name, BindingFlags.Instance Or BindingFlags.Public).GetValue([object])
    End Function
End Module
End Namespace
