' Fans each log entry out to a console log, a rotating local file log, a database-backed common
' log and an optional serveur activation logger, each gated by its own level threshold or switch.
' The public LogEntry may append a trimmed stack trace to the message, then passes the entry and
' both switch values to the private async overload. That overload reports its own delivery
' failures as Warning entries sent back through itself with both remote switches off.
Imports System.Data.Linq
Imports Brivorio.Configuration
Imports Brivorio.Util.Extensions

Namespace Logging
Public Class BrivorioLogger
    Implements ILogger

    ''' <summary>
    ''' Config.LocalLogFile is used as a directory here: RotatingLog splits it into 10 segment files
    ''' that share Size between them.
    ''' </summary>
    Private _LocalLog As New RotatingLog(Config.LocalLogFile, 10) With {.Size = Config.LocalLogSize.TryGetValueOrDefault}

    Public ReadOnly Property LocalLog As RotatingLog
        Get
            Return _LocalLog
        End Get
    End Property

    Private _CommonLog As New DatabaseLog() With {.MaxCount = Config.CommonLogSize.TryGetValueOrDefault}

    Public ReadOnly Property CommonLog As DatabaseLog
        Get
            Return _CommonLog
        End Get
    End Property

    Private _ConsoleLog As New ConsoleLog()

    Public ReadOnly Property ConsoleLog As ConsoleLog
        Get
            Return _ConsoleLog
        End Get
    End Property

    Public Sub LogEntry(entry As LogEntry) Implements ILogger.LogEntry
        ' The trace replaces Message on the caller's own instance, so anything else holding this
        ' entry sees the longer message.
        If Config.LogStackTrace.Value Then
            Dim sb As New Text.StringBuilder
            sb.AppendLine(entry.Message)
            sb.AppendLine()
            For Each l In GetCleanStackTrace()
                sb.AppendLine(l)
            Next
            entry.Message = sb.ToString
        End If
        ' The switches are read now and passed as arguments, so later changes to them don't affect
        ' this entry.
        LogEntry(entry, LogToCentralServer, _LogToServeurActivation)
    End Sub

    ''' <summary>
    ''' Each SkipWhile drops only a leading run, in this order: the Environment frame, then logging
    ''' frames, then LINQ frames, then any further logging frames. Any frame whose text contains
    ''' Brivorio.Logging counts as a logging frame, so the first line kept is normally the code that
    ''' called into logging.
    ''' </summary>
    Private Shared Function GetCleanStackTrace() As IEnumerable(Of String)
        Return GetStackTrace().SkipWhile(Function(s) s.Contains("System.Environment")) _
                              .SkipWhile(Function(s) s.Contains("Brivorio.Logging")) _
                              .SkipWhile(Function(s) s.Contains("System.Linq.Enumerable")) _
                              .SkipWhile(Function(s) s.Contains("Brivorio.Logging"))
    End Function


    Private Async Sub LogEntry(entry As LogEntry,
                               logToCentralServer As Boolean,
                                logToServeurActivation As Boolean)
        Try
            ConsoleLog.LogEntry(entry)
            If entry.Level >= Config.LogLevelLocal.Value Then LocalLog.LogEntry(entry)
            If logToCentralServer Then
                Try
                    If entry.Level >= Config.LogLevel.Value Then CommonLog.LogEntry(entry)
                Catch ex As Exception
                    ex = New Exception("Could not send previous log entry to central server", ex)
                    ' Both remote switches are False, so the warning about a failed delivery goes
                    ' only to the console and local log and can't start another remote failure.
                    LogEntry(New LogEntry(LogUtil.ExceptionLogMessage(ex), Logging.LogLevel.Warning), False, False)
                End Try
            End If
            If logToServeurActivation Then
                Try
                    ' In this Async Sub, the caller gets control back once this Await yields, so
                    ' the serveur activation send can finish after LogEntry has returned.
                    Await ServeurActivationLogger.LogEntryAsync(entry)
                Catch ex As Exception
                    ex = New Exception("Could not send previous log entry to serveur activation", ex)
                    LogEntry(New LogEntry(LogUtil.ExceptionLogMessage(ex), Logging.LogLevel.Warning), False, False)
                End Try
            End If
        Catch ex As Exception
            ConsoleLog.LogEntry(New LogEntry(LogUtil.ExceptionLogMessage(ex), Logging.LogLevel.Warning))
        End Try
    End Sub

    ''' <summary>
    ''' Splits Environment.StackTrace on NewLine into one frame per line. The trace is captured when
    ''' iteration starts, not when the function is called.
    ''' </summary>
    Private Shared Iterator Function GetStackTrace() As IEnumerable(Of String)
        Dim stackTrace = Environment.StackTrace
        Do
            Dim index = stackTrace.IndexOf(Environment.NewLine)
            If index < 0 Then
                Yield stackTrace
                Return
            End If
            Yield stackTrace.Substring(0, index)
            stackTrace = stackTrace.Substring(index + Environment.NewLine.Length)
        Loop
    End Function

    Private _LogToCentralServer As Boolean = True

    Public Property LogToCentralServer As Boolean
        Get
            Return _LogToCentralServer
        End Get
        Set(value As Boolean)
            _LogToCentralServer = value
        End Set
    End Property

    Private _LogToServeurActivation As Boolean = False

    Public Property LogToServeurActivation As Boolean
        Get
            Return _LogToServeurActivation
        End Get
        Set(value As Boolean)
            _LogToServeurActivation = value
        End Set
    End Property

    Private _ServeurActivationLogger As New ServeurActivationLogger

    Public ReadOnly Property ServeurActivationLogger As ServeurActivationLogger
        Get
            Return _ServeurActivationLogger
        End Get
    End Property

End Class
End Namespace
