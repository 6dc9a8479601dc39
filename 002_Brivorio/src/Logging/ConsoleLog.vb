' Writes each log entry to the console as time, then level in parentheses, then message.
Namespace Logging
    Public Class ConsoleLog
        Implements ILogger

        Public Sub LogEntry(entry As LogEntry) Implements ILogger.LogEntry
            Console.WriteLine("{0} ({1}): {2}", entry.DateAndTime, entry.Level.ToString, entry.Message)
        End Sub

    End Class
End Namespace
