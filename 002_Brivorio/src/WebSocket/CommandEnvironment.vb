Namespace WebSocket
    ''' <summary>
    ''' What a command runs in, set on the command before it runs.
    ''' </summary>
    Public Class CommandEnvironment
    End Class

    ''' <summary>
    ''' A command that cannot run.
    ''' </summary>
    Public Class CommandError
        Inherits Exception

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace
