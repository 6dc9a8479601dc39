' Builds named Command objects from parameterless delegates by adapting each to one shape, a
' function from argument strings to a task yielding a string, held by a private LambdaCommand
' whose Run just invokes it. The overloads differ only in how the result is produced: a string
' task is passed through, an untyped task is awaited and mapped to Nothing, and an action runs at
' once and returns an already completed task. None of them forwards the arguments.
Imports System.Threading.Tasks

Namespace WebSocket

    Public Module CommandUtil

        Public Function CreateCommand(name As String, lambda As Func(Of Task(Of String))) As Command
            Return New LambdaCommand(name, Function(args) lambda.Invoke())
        End Function

        Public Function CreateCommand(name As String, lambda As Func(Of Task)) As Command
            ' Being an async lambda, any exception from the awaited task is captured in the
            ' returned task rather than thrown from Run.
            Return New LambdaCommand(name, Async Function(args) As Task(Of String)
                                               Await lambda.Invoke()
                                               Return Nothing
                                           End Function)
        End Function

        Public Function CreateCommand(name As String, lambda As Action) As Command
            ' The action runs synchronously inside Run, so an exception it throws escapes Run
            ' directly instead of travelling through the returned task.
            Return New LambdaCommand(name, Function(args) As Task(Of String)
                                                lambda.Invoke()
                                                Return Task.FromResult(Of String)(Nothing)
                                            End Function)
        End Function

        Private Class LambdaCommand
            Inherits Command

            Private ReadOnly Property Lambda As Func(Of String(), Task(Of String))

            Public Sub New(name As String, lambda As Func(Of String(), Task(Of String)))
                MyBase.New(name)
                Me.Lambda = lambda
            End Sub

            Public Overrides Function Run(args As String()) As Task(Of String)
                Return Lambda.Invoke(args)
            End Function

        End Class

    End Module
End Namespace
