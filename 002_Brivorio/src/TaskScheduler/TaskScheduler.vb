' Runs registered tasks from a timer. Each ITask is stored with its next due date. On every
' Elapsed tick, and once right at Start, the scheduler collects the entries whose date has passed,
' reschedules all entries from the tick time, then runs the collected tasks. The task list is
' shared between callers and the timer thread and is guarded by a lock.
Namespace TaskScheduler
Public Class TaskScheduler
    Inherits System.Timers.Timer

    Public Event TaskFrequencyError(sender As TaskScheduler, ex As Exception)
    Public Event TaskRunError(sender As TaskScheduler, ex As Exception)

    Private Class TaskDateTuple
        Public ReadOnly Property Task As ITask
        Public Property NextDate As Date

        Public Sub New(task As ITask, nextDate As Date)
            Me.Task = task
            Me.NextDate = nextDate
        End Sub
    End Class

    Private ReadOnly Property Tasks As New List(Of TaskDateTuple)

    Public Sub New(precision As Integer)
        ' Precision is in seconds, so 5 gives an interval of 5000 ms.
        MyBase.Interval = precision * 1000
    End Sub

    Public Sub AddTask(task As ITask)
        Dim entry As New TaskDateTuple(task, GetNextExecutionTime(task, DateTime.Now))
        SyncLock Tasks
            Tasks.Add(entry)
        End SyncLock
    End Sub

    Private Function GetNextExecutionTime(task As ITask, now As Date) As Date
        Try
            Return task.Frequency.GetNextExecutionTime(now)
        Catch ex As Exception
            RaiseEvent TaskFrequencyError(Me, ex)
            ' If a frequency throws, it raises TaskFrequencyError and takes TaskFrequency.Never's
            ' result, so adding and ticking keep going.
            Return TaskFrequency.Never.GetNextExecutionTime(Date.MinValue)
        End Try
    End Function

    Public Function RemoveTask(task As ITask) As Boolean
        SyncLock Tasks
            Return Tasks.RemoveAll(Function(t) t.Task Is task) > 0
        End SyncLock
    End Function

    Public Sub ClearTasks()
        SyncLock Tasks
            Tasks.Clear()
        End SyncLock
    End Sub

    Public Overloads Sub Start()
        MyBase.Start()
        ' Runs one tick immediately instead of waiting a full interval.
        Tick()
    End Sub

    Protected Sub Tick() Handles MyBase.Elapsed
        Dim d As Date = Date.Now
        Dim list As New List(Of ITask)

        SyncLock Tasks
            For Each t In Tasks
                If t.NextDate <= d Then
                    list.Add(t.Task)
                End If
                ' Every entry's next date is recomputed from this tick's time, whether it was due
                ' or not.
                t.NextDate = GetNextExecutionTime(t.Task, d)
            Next
        End SyncLock

        ' Due tasks run after the lock is released, so a slow Run does not block other threads
        ' adding or removing tasks. A failing task raises TaskRunError, and the rest still run.
        For Each t In list
            Try
                t.Run()
            Catch ex As Exception
                RaiseEvent TaskRunError(Me, ex)
            End Try
        Next
    End Sub
End Class
End Namespace
