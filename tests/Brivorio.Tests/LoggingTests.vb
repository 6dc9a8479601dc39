Imports Brivorio.Logging

''' <summary> Local loggers: console, rotating files (over FileLog). </summary>
Public Class LoggingTests

    <Fact>
    Public Sub RotatingLogWrapsItsSegmentsAndReadsOldestFirst()
        Dim dir = Path.Combine(Path.GetTempPath(), "rotating-" & Guid.NewGuid().ToString("N"))
        ' Three segments, with Size small enough that each entry fills one segment, as the comment
        ' below says.
        Dim log As New RotatingLog(dir, 3) With {.Size = 3}
        For i = 1 To 5
            ' Each message ends in a NUL character; the expected strings hold the four characters
            ' \x00 in its place, since VB strings have no escapes, so NULs come back escaped.
            log.LogEntry(New LogEntry("entrée " & i & vbNullChar, LogLevel.Warning))
        Next
        ' One entry a segment: 1 to 3 fill the ring, 4 and 5 take the places of 1 and 2.
        Assert.Equal({"entrée 3\x00", "entrée 4\x00", "entrée 5\x00"}, log.EnumerateEntries().Select(Function(e) e.Message))
        ' The oldest entry left, entry 3, keeps its Warning level.
        Assert.Equal(LogLevel.Warning, log.EnumerateEntries().First().Level)
        log.Clear()
        Assert.Empty(log.EnumerateEntries())
    End Sub

    <Fact>
    Public Sub ConsoleLogWritesTimeLevelAndMessage()
        ' Console output goes to a StringWriter and is restored in Finally, even if LogEntry
        ' throws.
        Dim saved = Console.Out, sw As New StringWriter
        Console.SetOut(sw)
        Try
            Call New ConsoleLog().LogEntry(New LogEntry("démarré", LogLevel.Error) With {.DateAndTime = #2026-12-15 7:00:00 AM#})
        Finally
            Console.SetOut(saved)
        End Try
        ' The expected line is the time in DateTime's default text form, the level in parentheses,
        ' a colon, the message, then a new line.
        Assert.Equal($"{#2026-12-15 7:00:00 AM#} (Error): démarré" & Environment.NewLine, sw.ToString())
    End Sub
End Class
