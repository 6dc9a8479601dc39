' Nesting counter used as a flag. Each [Set] call increments it and returns the object for a Using
' block, whose Dispose decrements it. It reads as True while any Set is still outstanding.
Namespace Util
Public Class Refreshing
    Implements IDisposable

    Private Value As Integer = 0

    Public Function [Set]() As Refreshing
        Me.Value += 1
        Return Me
    End Function

    Public Function IsSet() As Boolean
        Return Me.Value > 0
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Me.Value = 0 Then Throw New InvalidOperationException("Not set")
        Me.Value -= 1
    End Sub

    Public Shared Narrowing Operator CType([me] As Refreshing) As Boolean
        Return [me].IsSet
    End Operator

    Public Shared Operator Not([me] As Refreshing) As Boolean
        Return Not CBool([me])
    End Operator
End Class
End Namespace
