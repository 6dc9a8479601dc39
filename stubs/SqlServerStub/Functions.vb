' A stand-in for SQL Server (not the real server): the T-SQL built-in functions that SQLite lacks, registered
' as SQLite functions (DATEADD, DATEDIFF and DATEPART get their date part as a string), and SQL Server's default
' collation.
Imports Mono.Data.Sqlite

Module Dates
    ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Function ToDate(v As Object) As Date
        Return If(TypeOf v Is Date, CDate(v), Date.Parse(Convert.ToString(v, Inv), Inv))
    End Function
    Function Str(d As Date) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
    End Function
    Function Nul(args As Object()) As Boolean
        Return args.Any(Function(a) a Is Nothing OrElse TypeOf a Is DBNull)
    End Function
    Function Part(p As Object) As String
        Select Case CStr(p).ToLowerInvariant()
            Case "year", "yy", "yyyy" : Return "year"
            Case "quarter", "qq", "q" : Return "quarter"
            Case "month", "mm", "m" : Return "month"
            Case "dayofyear", "dy", "y" : Return "dayofyear"
            Case "day", "dd", "d" : Return "day"
            Case "week", "wk", "ww" : Return "week"
            Case "weekday", "dw", "w" : Return "weekday"
            Case "hour", "hh" : Return "hour"
            Case "minute", "mi", "n" : Return "minute"
            Case "second", "ss", "s" : Return "second"
            ' Any other part, including a misspelt one or microsecond and nanosecond, is taken as
            ' millisecond here, while SQL Server rejects an unknown part and has separate
            ' microsecond and nanosecond parts.
            Case Else : Return "millisecond"
        End Select
    End Function
    Function Trunc(d As Date, p As String) As Date
        Select Case p
            Case "hour" : Return d.Date.AddHours(d.Hour)
            Case "minute" : Return d.Date.AddHours(d.Hour).AddMinutes(d.Minute)
            Case "second" : Return d.AddTicks(-(d.Ticks Mod TimeSpan.TicksPerSecond))
            Case Else : Return d.AddTicks(-(d.Ticks Mod TimeSpan.TicksPerMillisecond))
        End Select
    End Function
End Module

<SqliteFunction(Name:="LEN", Arguments:=1, FuncType:=FunctionType.Scalar)>
Class FnLen : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Return If(Nul(a), Nothing, CObj(CLng(Convert.ToString(a(0), Globalization.CultureInfo.InvariantCulture).TrimEnd(" "c).Length)))
    End Function
End Class

<SqliteFunction(Name:="CHARINDEX", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Class FnCharIndex : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If Nul(a) Then Return Nothing
        Dim start = If(a.Length > 2, Math.Max(0, CInt(a(2)) - 1), 0), hay = CStr(a(1))
        If start > hay.Length Then Return 0L
        Return CLng(hay.IndexOf(CStr(a(0)), start, StringComparison.OrdinalIgnoreCase) + 1)
    End Function
End Class

<SqliteFunction(Name:="TSQL_LEFT", Arguments:=2, FuncType:=FunctionType.Scalar)>
Class FnLeft : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If Nul(a) Then Return Nothing
        Dim s = CStr(a(0))
        ' A negative length gives an empty string here and in TSQL_RIGHT, while SQL Server's LEFT
        ' and RIGHT raise an error.
        Return s.Substring(0, Math.Min(s.Length, Math.Max(0, CInt(a(1)))))
    End Function
End Class

<SqliteFunction(Name:="TSQL_RIGHT", Arguments:=2, FuncType:=FunctionType.Scalar)>
Class FnRight : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If Nul(a) Then Return Nothing
        Dim s = CStr(a(0)), n = Math.Min(s.Length, Math.Max(0, CInt(a(1))))
        Return s.Substring(s.Length - n)
    End Function
End Class

<SqliteFunction(Name:="DATEADD", Arguments:=3, FuncType:=FunctionType.Scalar)>
Class FnDateAdd : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If Nul(a) Then Return Nothing
        Dim d = ToDate(a(2)), n = Convert.ToDouble(a(1)), i = CInt(Math.Truncate(n))
        Select Case Part(a(0))
            Case "year" : d = d.AddYears(i)
            Case "quarter" : d = d.AddMonths(3 * i)
            Case "month" : d = d.AddMonths(i)
            Case "week" : d = d.AddDays(7 * i)
            Case "hour" : d = d.AddHours(i)
            Case "minute" : d = d.AddMinutes(i)
            Case "second" : d = d.AddSeconds(i)
            Case "millisecond" : d = d.AddMilliseconds(i)
            Case Else : d = d.AddDays(i)
        End Select
        ' Returns text in this format, not a value of the input's date type as SQL Server does.
        Return Str(d)
    End Function
End Class

<SqliteFunction(Name:="DATEDIFF", Arguments:=3, FuncType:=FunctionType.Scalar)>
Class FnDateDiff : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If Nul(a) Then Return Nothing
        Dim x = ToDate(a(1)), y = ToDate(a(2)), p = Part(a(0))
        Select Case p
            Case "year" : Return CLng(y.Year - x.Year)
            Case "quarter" : Return CLng((y.Year - x.Year) * 4 + (y.Month - 1) \ 3 - (x.Month - 1) \ 3)
            Case "month" : Return CLng((y.Year - x.Year) * 12 + y.Month - x.Month)
            Case "week" : Return CLng((y.Date.AddDays(-y.DayOfWeek) - x.Date.AddDays(-x.DayOfWeek)).Days \ 7)
            Case "day", "dayofyear", "weekday" : Return CLng((y.Date - x.Date).Days)
            Case "hour" : Return CLng((Trunc(y, p) - Trunc(x, p)).TotalHours)
            Case "minute" : Return CLng((Trunc(y, p) - Trunc(x, p)).TotalMinutes)
            Case "second" : Return CLng((Trunc(y, p) - Trunc(x, p)).TotalSeconds)
            Case Else : Return CLng((Trunc(y, p) - Trunc(x, p)).TotalMilliseconds)
        End Select
    End Function
End Class

<SqliteFunction(Name:="DATEPART", Arguments:=2, FuncType:=FunctionType.Scalar)>
Class FnDatePart : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        If Nul(a) Then Return Nothing
        Dim d = ToDate(a(1))
        Select Case Part(a(0))
            Case "year" : Return CLng(d.Year)
            Case "quarter" : Return CLng((d.Month - 1) \ 3 + 1)
            Case "month" : Return CLng(d.Month)
            Case "dayofyear" : Return CLng(d.DayOfYear)
            Case "day" : Return CLng(d.Day)
            ' Week and weekday assume a Sunday start, as SQL Server's default DATEFIRST of 7 does,
            ' but SET DATEFIRST has no effect on them here.
            Case "week" : Return CLng((d.DayOfYear + CInt(New Date(d.Year, 1, 1).DayOfWeek) - 1) \ 7 + 1)
            Case "weekday" : Return CLng(d.DayOfWeek) + 1
            Case "hour" : Return CLng(d.Hour)
            Case "minute" : Return CLng(d.Minute)
            Case "second" : Return CLng(d.Second)
            Case Else : Return CLng(d.Millisecond)
        End Select
    End Function
End Class

<SqliteFunction(Name:="YEAR", Arguments:=1, FuncType:=FunctionType.Scalar)>
Class FnYear : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Return If(Nul(a), Nothing, CObj(CLng(ToDate(a(0)).Year)))
    End Function
End Class

<SqliteFunction(Name:="MONTH", Arguments:=1, FuncType:=FunctionType.Scalar)>
Class FnMonth : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Return If(Nul(a), Nothing, CObj(CLng(ToDate(a(0)).Month)))
    End Function
End Class

<SqliteFunction(Name:="DAY", Arguments:=1, FuncType:=FunctionType.Scalar)>
Class FnDay : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Return If(Nul(a), Nothing, CObj(CLng(ToDate(a(0)).Day)))
    End Function
End Class

<SqliteFunction(Name:="FLOOR", Arguments:=1, FuncType:=FunctionType.Scalar)>
Class FnFloor : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        ' Non-integer input comes back as a Double here, in CEILING too, while SQL Server keeps
        ' the input's type, so decimal input stays decimal there.
        Return If(Nul(a), Nothing, If(TypeOf a(0) Is Long, a(0), CObj(Math.Floor(Convert.ToDouble(a(0))))))
    End Function
End Class

<SqliteFunction(Name:="CEILING", Arguments:=1, FuncType:=FunctionType.Scalar)>
Class FnCeiling : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Return If(Nul(a), Nothing, If(TypeOf a(0) Is Long, a(0), CObj(Math.Ceiling(Convert.ToDouble(a(0))))))
    End Function
End Class

<SqliteFunction(Name:="POWER", Arguments:=2, FuncType:=FunctionType.Scalar)>
Class FnPower : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        ' Always a Double here, while SQL Server returns the first argument's type, so POWER(2,
        ' -1) gives 0 there.
        Return If(Nul(a), Nothing, CObj(Math.Pow(Convert.ToDouble(a(0)), Convert.ToDouble(a(1)))))
    End Function
End Class

<SqliteFunction(Name:="SQUARE", Arguments:=1, FuncType:=FunctionType.Scalar)>
Class FnSquare : Inherits SqliteFunction
    Public Overrides Function Invoke(a As Object()) As Object
        Return If(Nul(a), Nothing, CObj(Convert.ToDouble(a(0)) ^ 2))
    End Function
End Class

''' <summary>SQL_Latin1_General_CP1_CI_AS: case-insensitive, accented letters sorted with their base letter.</summary>
<SqliteFunction(Name:="SQL_Latin1_General_CP1_CI_AS", FuncType:=FunctionType.Collation)>
Class CollateCiAs : Inherits SqliteFunction
    ''' <summary>The clause that gives a column or an expression this collation.</summary>
    Public Const Clause As String = "COLLATE SQL_Latin1_General_CP1_CI_AS"
    Public Overrides Function Compare(a As String, b As String) As Integer
        Return Globalization.CultureInfo.InvariantCulture.CompareInfo.Compare(a, b, Globalization.CompareOptions.IgnoreCase)
    End Function
End Class
