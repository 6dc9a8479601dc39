Imports System.Threading
Imports System.Runtime.CompilerServices
Imports Brivorio.Logging

Namespace Util
Public Module AsyncUtil

#Region " Methods "

    ''' <summary>
    ''' Synchronously runs an asynchronous task and returns its result.
    ''' </summary>
    ''' <typeparam name="T">Type of the return variable</typeparam>
    ''' <param name="taskSupplier">Action to run in another thread.</param>
    <Runtime.CompilerServices.Extension>
    Public Function AwaitSync(Of T)(taskSupplier As Func(Of Task(Of T))) As T
        Try
            ' Task.Run starts the supplier on the thread pool, so its awaits do not resume on the
            ' caller's synchronization context while .Result blocks that thread.
            Return Task.Run(taskSupplier).Result
        Catch aex As AggregateException
            [Throw](aex)
        End Try
        ' This is never reached, because [Throw] always throws. It satisfies the function's return
        ' path.
        Return Nothing
    End Function

    ''' <summary>
    ''' Synchronously runs an asynchronous task.
    ''' </summary>
    ''' <param name="taskSupplier">Action to run in another thread.</param>
    <Runtime.CompilerServices.Extension>
    Public Sub AwaitSync(taskSupplier As Func(Of Task))
        Try
            Task.Run(taskSupplier).Wait()
        Catch aex As AggregateException
            [Throw](aex)
        End Try
    End Sub

    ''' <summary>
    ''' Throws the original exception from a AggregateException.
    ''' </summary>
    ''' <param name="aex"></param>
    Private Sub [Throw](aex As AggregateException)
        If aex.InnerExceptions.Count = 1 Then
            ' The single inner exception is rethrown with its original stack trace, so callers
            ' catch the real type rather than AggregateException.
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(aex.InnerExceptions(0)).Throw()
        Else
            ' With several inner exceptions, there is no single one to surface, so the aggregate
            ' itself is rethrown.
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(aex).Throw()
        End If
    End Sub

    ''' <summary>
    ''' Tries an action that may throw an exception until it succeeds, with the specified number
    ''' of tries and delay to pass between attempts.
    ''' </summary>
    ''' <typeparam name="T">Type of the action's return value.</typeparam>
    ''' <param name="numberOfTries">Number of times to try the action before stopping.</param>
    ''' <param name="delayMs">Delay to wait between two attempts, in milliseconds.</param>
    ''' <param name="action">Action to execute.</param>
    ''' <remarks>If the number of tries is equal to 0, then tries indefinitely.</remarks>
    <Extension>
    Public Function TryWithDelay(Of T)(numberOfTries As Integer, delayMs As Integer, action As Func(Of T)) As T
        ' numberOfTries counts attempts: 3 gives up to 3 calls and 2 sleeps. A value of 0 or less
        ' never reaches 0 after decrementing, so the loop retries forever.
        Do
            Try
                Return action.Invoke()
            Catch ex As Exception

                Dim message = "Caught exception attempting action."
                numberOfTries -= 1
                If numberOfTries > 0 Then
                    message &= String.Format("Trying again In {0} ms...", delayMs)
                End If
                Log.Warning(message, ex)

                ' A bare Throw keeps the original stack trace.
                If numberOfTries = 0 Then _
                    Throw

                ' Sleep blocks the calling thread for the whole delay.
                Threading.Thread.Sleep(delayMs)

            End Try
        Loop

    End Function

    ''' <summary>
    ''' Tries an action that may throw an exception until it succeeds, with the specified number
    ''' of tries and delay to pass between attempts.
    ''' </summary>
    ''' <param name="numberOfTries">Number of times to try the action before stopping.</param>
    ''' <param name="delayMs">Delay to wait between two attempts, in milliseconds.</param>
    ''' <param name="action">Action to execute.</param>
    ''' <remarks></remarks>
    <Extension>
    Public Sub TryWithDelay(numberOfTries As Integer, delayMs As Integer, action As Action)

        ' The Action is wrapped in a Func that returns Nothing, so it shares the retry loop above.
        Call TryWithDelay(numberOfTries, delayMs,
            Function() As Object
                action.Invoke()
                Return Nothing
            End Function)

    End Sub

    ''' <summary>
    ''' Tries an action that may throw an exception until it succeeds, with the specified number
    ''' of tries and delay to pass between attempts.
    ''' </summary>
    ''' <param name="numberOfTries">Number of times to try the action before stopping.</param>
    ''' <param name="delayMs">Delay to wait between two attempts, in milliseconds.</param>
    ''' <param name="taskSupplier">Action to execute.</param>
    ''' <remarks></remarks>
    <Extension>
    Public Async Function TryWithDelayAsync(numberOfTries As Integer, delayMs As Integer, taskSupplier As Func(Of Task)) As Task
        Do
            Try

                Await taskSupplier.Invoke()
                Exit Do

            Catch ex As Exception

                ' The same counting applies here: 0 or less retries forever.
                Log.Warning("Caught exception attempting action. Trying again in " & delayMs & "ms...", ex)
                numberOfTries -= 1
                If numberOfTries = 0 Then _
                    Throw

            End Try

            ' The delay runs only after a failed attempt, because success exits the loop before
            ' reaching it.
            Await Task.Delay(delayMs)
        Loop

    End Function

    ''' <summary>
    ''' Tries an action that may throw an exception until it succeeds, with the specified number
    ''' of tries and delay to pass between attempts.
    ''' </summary>
    ''' <typeparam name="T">Type of the action's return value.</typeparam>
    ''' <param name="numberOfTries">Number of times to try the action before stopping.</param>
    ''' <param name="delayMs">Delay to wait between two attempts, in milliseconds.</param>
    ''' <param name="taskSupplier">Action to execute.</param>
    ''' <remarks>If the number of tries is equal to 0, then tries indefinitely.</remarks>
    <Extension>
    Public Async Function TryWithDelayAsync(Of T)(numberOfTries As Integer, delayMs As Integer, taskSupplier As Func(Of Task(Of T))) As Task(Of T)
        Dim task As Task(Of T) = Nothing
        Await TryWithDelayAsync(numberOfTries, delayMs, Function() As Task
                                                            ' Only the latest task is kept. After the retry loop
                                                            ' succeeds it has completed, so .Result returns
                                                            ' without blocking.
                                                            task = taskSupplier.Invoke()
                                                            Return task
                                                        End Function)
        Return task.Result
    End Function

#End Region

End Module
End Namespace
