Imports System.Threading
Imports Brivorio.TaskScheduler

''' <summary> The task scheduler and its frequencies. </summary>
Public Class TaskSchedulerTests

    ''' <summary>
    ''' Counts runs with Interlocked because the scheduler calls Run from its own threads; with
    ''' Fails set, a run is counted before it throws.
    ''' </summary>
    Private Class CountingTask
        Implements ITask
        Public Count As Integer
        Public Property Fails As Boolean
        Public Property Frequency As TaskFrequency = TaskFrequency.Continuously Implements ITask.Frequency
        Public Sub Run() Implements ITask.Run
            Interlocked.Increment(Count)
            If Fails Then Throw New InvalidOperationException("task failed")
        End Sub
    End Class

    <Fact>
    Public Sub SchedulerRunsDueTasksAndReportsFailures()
        Dim ok As New CountingTask(), failing As New CountingTask With {.Fails = True}, never As New CountingTask With {.Frequency = TaskFrequency.Never}
        Dim errors As New List(Of Exception)
        Using scheduler As New TaskScheduler.TaskScheduler(1)
            ' The handler may run on scheduler threads, hence the lock on the shared list.
            AddHandler scheduler.TaskRunError, Sub(s, ex)
                                                   SyncLock errors
                                                       errors.Add(ex)
                                                   End SyncLock
                                               End Sub
            scheduler.AddTask(failing)
            scheduler.AddTask(ok)
            scheduler.AddTask(never)
            Thread.Sleep(5)
            scheduler.Start()
            ' Waits at most 5000 ms for two runs of ok; failing must also reach two, so a throwing
            ' task stays scheduled and its error reaches TaskRunError, while the Never task stays
            ' at zero.
            SpinWait.SpinUntil(Function() ok.Count >= 2, 5000)
            scheduler.Stop()
        End Using
        Assert.True(ok.Count >= 2)
        Assert.True(failing.Count >= 2)
        Assert.Equal(0, never.Count)
        Assert.Equal("task failed", errors.First().Message)
    End Sub

    <Fact>
    Public Sub FrequenciesGiveTheNextTime()
        Dim now = #2026-12-15 10:07:00#  ' a Tuesday
        ' From 10:07 the 15-minute span gives 10:15; the daily 06:00 has passed, so it moves to
        ' the next day; the weekly one waits for Monday at 02:00, the monthly one for the first of
        ' next month.
        Assert.Equal(#2026-12-15 10:15:00#, New EveryTimeSpanFrequency(TimeSpan.FromMinutes(15)).GetNextExecutionTime(now))
        Assert.Equal(#2026-12-16 06:00:00#, New DailyFrequency(TimeSpan.FromHours(6)).GetNextExecutionTime(now))
        Assert.Equal(#2026-12-21 02:00:00#, New WeeklyFrequency(DayOfWeek.Monday, TimeSpan.FromHours(2)).GetNextExecutionTime(now))
        Assert.Equal(#2027-01-01 00:00:00#, New MonthlyFrequency(1, TimeSpan.Zero).GetNextExecutionTime(now))
        ' Or yields the earlier time and + shifts a frequency: midnight plus 12 hours gives 12:00
        ' today, before 23:00.
        Dim either = New DailyFrequency(TimeSpan.FromHours(23)) Or (New DailyFrequency(TimeSpan.Zero) + TimeSpan.FromHours(12))
        Assert.Equal(#2026-12-15 12:00:00#, either.GetNextExecutionTime(now))
    End Sub

    <Fact>
    Public Sub MonthlyTaskForADayTheMonthLacksRunsOnItsLastDay()
        Dim on31st As New MonthlyFrequency(31, TimeSpan.FromHours(2))
        ' Day 31 in a 30-day month falls back to the 30th at 02:00; from 03:00 that day it has
        ' passed, so the next run is on the following month's 31st.
        Assert.Equal(#2026-11-30 02:00:00#, on31st.GetNextExecutionTime(#2026-11-15 10:00:00#))
        Assert.Equal(#2026-12-31 02:00:00#, on31st.GetNextExecutionTime(#2026-11-30 03:00:00#))
    End Sub
End Class
