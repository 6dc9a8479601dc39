' Computes when a scheduled task should next run: each frequency maps the current time to its next
' execution time, with Date.MaxValue standing for no run at all. The fixed schedules (every span,
' daily, weekly, monthly) derive that time arithmetically from now. The private wrappers reached
' through Or, + and -, and the widening conversion from a function, combine or transform other
' frequencies by calling their GetNextExecutionTime in turn. Frequency objects keep no state that
' changes between calls; VariableFrequency instead asks its supplier for a frequency on every
' call.
Namespace TaskScheduler
    Public MustInherit Class TaskFrequency

        ''' <summary>
        ''' Date.MaxValue acts as the no-run marker, so Never loses to any other frequency inside an
        ''' Or.
        ''' </summary>
        Public Shared ReadOnly Never As TaskFrequency = New NoneFrequency()
        Public Shared ReadOnly Continuously As TaskFrequency = New ContinuousFrequency()

        Public MustOverride Function GetNextExecutionTime(now As Date) As Date

        Private Class NoneFrequency
            Inherits TaskFrequency

            Public Overrides Function GetNextExecutionTime(now As Date) As Date
                Return Date.MaxValue
            End Function

        End Class

        Private Class ContinuousFrequency
            Inherits TaskFrequency

            Public Overrides Function GetNextExecutionTime(now As Date) As Date
                ' One tick after now, so the result is always later than the time asked about.
                Return now + New TimeSpan(1)
            End Function

        End Class

        Private Class CompositeFrequency
            Inherits TaskFrequency
            Private ReadOnly f1, f2 As TaskFrequency

            Public Sub New(f1 As TaskFrequency, f2 As TaskFrequency)
                Me.f1 = f1
                Me.f2 = f2
            End Sub

            ''' <summary>
            ''' Both operands are evaluated on every call and the earlier result wins, so Never Or X
            ''' behaves like X.
            ''' </summary>
            Public Overrides Function GetNextExecutionTime(now As Date) As Date
                Dim date1 = f1.GetNextExecutionTime(now)
                Dim date2 = f2.GetNextExecutionTime(now)
                Return If(date1 < date2, date1, date2)
            End Function

        End Class

        Private Class ShiftedFrequency
            Inherits TaskFrequency

            Private ReadOnly freq As TaskFrequency
            Private ReadOnly shift As TimeSpan

            Public Sub New(freq As TaskFrequency, shift As TimeSpan)
                Me.freq = freq
                Me.shift = shift
            End Sub

            Public Overrides Function GetNextExecutionTime(now As Date) As Date
                ' Runs the inner schedule in a clock moved back by shift, then moves its answer
                ' forward: for a daily 00:00 frequency plus two hours, the inner schedule is asked
                ' at now minus 2h, and its midnight result becomes 02:00.
                Return freq.GetNextExecutionTime(now - shift) + shift
            End Function

        End Class

        Public Shared Operator Or(frequency1 As TaskFrequency, frequency2 As TaskFrequency) As TaskFrequency
            Return New CompositeFrequency(frequency1, frequency2)
        End Operator

        Public Shared Operator +(frequency As TaskFrequency, shift As TimeSpan) As TaskFrequency
            Return New ShiftedFrequency(frequency, shift)
        End Operator

        Public Shared Operator -(frequency As TaskFrequency, shift As TimeSpan) As TaskFrequency
            Return New ShiftedFrequency(frequency, -shift)
        End Operator

        ''' <summary>
        ''' The supplier is not called here; VariableFrequency calls it on each lookup, so the
        ''' schedule it returns may change between runs.
        ''' </summary>
        Public Shared Widening Operator CType(supplier As Func(Of TaskFrequency)) As TaskFrequency
            Return New VariableFrequency(supplier)
        End Operator

    End Class


    Public Class VariableFrequency
        Inherits TaskFrequency
        Private Source As Func(Of TaskFrequency)

        Public Sub New(source As Func(Of TaskFrequency))
            Me.Source = source
        End Sub

        Public Overrides Function GetNextExecutionTime(now As Date) As Date
            Return Source.Invoke().GetNextExecutionTime(now)
        End Function

    End Class

    Public Class EveryTimeSpanFrequency
        Inherits TaskFrequency
        Private ReadOnly TimeSpan As TimeSpan, Reference As Date

        ''' <summary>
        ''' Without a reference, boundaries count from Date's default value at tick zero, so
        ''' intervals align to multiples of the span from that point.
        ''' </summary>
        Public Sub New(timeSpan As TimeSpan)
            MyClass.New(timeSpan, Nothing)
        End Sub

        Public Sub New(timeSpan As TimeSpan, reference As Date)
            Me.TimeSpan = timeSpan
            Me.Reference = reference
        End Sub

        Public Overrides Function GetNextExecutionTime(now As Date) As Date
            ' Rounds the elapsed ticks up to a multiple of the span: with a span of 5 ticks, 11
            ' elapsed gives (10\5+1)*5 = 15, while 10 elapsed gives 10, so a time exactly on a
            ' boundary is returned unchanged.
            Dim timeWithoutReference = (now - Reference).Ticks
            Return New Date(((timeWithoutReference - 1) \ TimeSpan.Ticks + 1) * TimeSpan.Ticks + Reference.Ticks)
        End Function

    End Class

    Public Class DailyFrequency
        Inherits TaskFrequency
        Private ReadOnly TimeOfDay As TimeSpan

        Public Sub New(timeOfDay As TimeSpan)
            Me.TimeOfDay = timeOfDay
        End Sub

        Public Overrides Function GetNextExecutionTime(now As Date) As Date
            ' Shifting back by the time of day moves the boundary to midnight, so adding a day and
            ' truncating lands on the next occurrence: for 08:00, a now of 07:00 gives today
            ' 08:00, while 08:00 or 09:00 gives tomorrow 08:00.
            Return (now - TimeOfDay).AddDays(1).Date + TimeOfDay
        End Function

    End Class

    Public Class WeeklyFrequency
        Inherits TaskFrequency
        Private ReadOnly TimeOfDay As TimeSpan, DayOfWeek As DayOfWeek

        Public Sub New(dayOfWeek As DayOfWeek, timeOfDay As TimeSpan)
            Me.DayOfWeek = dayOfWeek
            Me.TimeOfDay = timeOfDay
        End Sub

        Public Overrides Function GetNextExecutionTime(now As Date) As Date
            ' Steps back to the start of the week as DayOfWeek counts it, which is Sunday at 0,
            ' then adds the target day.
            Dim monday = now.Date.AddDays(-now.DayOfWeek)
            Dim nextTime = monday.AddDays(DayOfWeek) + TimeOfDay
            ' Adds whole weeks until the time is strictly after now, so a Wednesday 10:00 schedule
            ' asked at Wednesday 11:00 yields the following Wednesday.
            While nextTime <= now
                nextTime = nextTime.AddDays(7)
            End While
            Return nextTime
        End Function

    End Class

    Public Class MonthlyFrequency
        Inherits TaskFrequency
        Private ReadOnly TimeOfDay As TimeSpan, DayOfMonth As Integer

        Public Sub New(dayOfMonth As Integer, timeOfDay As TimeSpan)
            Me.DayOfMonth = dayOfMonth
            Me.TimeOfDay = timeOfDay
        End Sub

        ''' <summary>
        ''' DayOfMonth must be a valid day in January, 1 to 31, or building the base date throws.
        ''' </summary>
        Public Overrides Function GetNextExecutionTime(now As Date) As Date
            ' AddMonths from January clamps to the month's last day, so a 31st becomes the 30th in
            ' a 30-day month.
            Dim january = New Date(now.Year, 1, DayOfMonth) + TimeOfDay
            ' Both candidates are offset from January rather than from each other, so a clamp in
            ' one month doesn't carry into the next. Asked on 20 March for the 15th, 15 March has
            ' passed and 15 April is returned; in December, AddMonths(12) yields January of the
            ' next year.
            Dim nextTime = january.AddMonths(now.Month - 1)
            If nextTime <= now Then
                nextTime = january.AddMonths(now.Month)
            End If
            Return nextTime
        End Function

    End Class

End Namespace
