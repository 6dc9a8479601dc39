' Runs a stored callback when disposed, so the end of a Using block can trigger cleanup.
Namespace Util
Public Class ActionDisposer
    Implements IDisposable
    Private ReadOnly action As Action

    Public Sub New(action As Action)
        Me.action = action
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        action.Invoke()
    End Sub
End Class
End Namespace
