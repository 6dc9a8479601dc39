' Defines a command hierarchy in which every command answers string arguments with a string
' through an asynchronous Run. Subclasses implement Run directly, implement a progress-aware
' overload that the plain Run calls, or implement RunSync, whose result is wrapped in a completed
' task. Environment must be assigned from inside the assembly before it is read.
Imports Brivorio.Util

Namespace WebSocket
    Public MustInherit Class Command
        Public ReadOnly Property Name() As String
        Public Overridable ReadOnly Property Usage As String = Nothing

        Private _Environment As CommandEnvironment = Nothing
        Public Property Environment() As CommandEnvironment
            Get
                ' Reading Environment before it has been assigned throws CommandError.
                If NullableUtil.IsNotNull(Of CommandEnvironment)(_Environment) Then
                    Return _Environment
                Else
                    Throw New CommandError("Environment not set")
                End If
            End Get
            Friend Set(ByVal value As CommandEnvironment)
                _Environment = value
            End Set
        End Property

        Protected Sub New(name As String)
            Me.Name = name
        End Sub

        Public MustOverride Function Run(args As String()) As Task(Of String)
    End Class

    Public MustInherit Class CommandWithProgress
        Inherits Command

        Public Sub New(name As String)
            MyBase.New(name)
        End Sub

        Public MustOverride Overloads Function Run(args As String(), progress As ProgressReporter) As Task(Of String)

        Public Overrides Function Run(args As String()) As Task(Of String)
            ' Each call to the plain Run creates its own ProgressReporter.
            Return Run(args, New ProgressReporter())
        End Function
    End Class

    Public MustInherit Class CommandSync
        Inherits Command

        Public Sub New(name As String)
            MyBase.New(name)
        End Sub

        Public MustOverride Function RunSync(args As String()) As String

        Public Overrides Function Run(args As String()) As Task(Of String)
            ' RunSync runs on the calling thread, so its exceptions propagate directly instead of
            ' faulting the returned task.
            Return Task.FromResult(RunSync(args))
        End Function
    End Class

    Public Class PingCommand
        Inherits CommandSync

        ''' <summary>
        ''' Through PingCommand this constant hides the inherited Name property; both hold "ping".
        ''' </summary>
        Public Const Name As String = "ping"
        Public Const Result As String = "pong"

        Public Sub New()
            MyBase.New(Name)
        End Sub

        Public Overrides Function RunSync(args As String()) As String
            Return Result
        End Function
    End Class
End Namespace
