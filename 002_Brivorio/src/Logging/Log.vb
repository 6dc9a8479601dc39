' Static front end for logging: every Entry overload and level shortcut funnels into the private
' Entry, which builds one LogEntry and passes it to each registered logger in list order. The list
' starts with the shared BrivorioLogger and can be extended or trimmed at run time. MsgBox and Try
' pair logging with showing a message box or with swallowing an exception.
Namespace Logging
Public Class Log
    ''' <summary>
    ''' Starts with the shared BrivorioLogger. Removing it stops the console, file and database
    ''' output.
    ''' </summary>
    Private Shared Property Loggers As New List(Of ILogger) From {LogUtil.BrivorioLogger}

    Private Sub New()
    End Sub

    Public Shared Sub AddLogger(logger As ILogger)
        Loggers.Add(logger)
    End Sub

    Public Shared Function RemoveLogger(logger As ILogger) As Boolean
        Return Loggers.Remove(logger)
    End Function

    Private Shared Sub Entry(level As LogLevel, message As String)
        Dim entry As New LogEntry(message, level)
        ' Every logger gets the same instance, so a change made by one, such as the stack trace
        ' BrivorioLogger may append to Message, is seen by the loggers after it.
        Loggers.ForEach(Sub(l As ILogger) l.LogEntry(entry))
    End Sub

    Public Shared Sub Entry(level As LogLevel, message As String, ParamArray args As Object())
        ' Formatting is skipped when no args are given, so literal braces in a plain message don't
        ' make String.Format throw.
        If args.Length > 0 Then message = String.Format(message, args)
        Entry(level, message)
    End Sub

    Public Shared Sub Entry(level As LogLevel, ex As Exception)
        Entry(level, LogUtil.ExceptionLogMessage(ex))
    End Sub

    Public Shared Sub Entry(level As LogLevel, message As String, ex As Exception)
        Entry(level, LogUtil.ExceptionLogMessage(ex, message))
    End Sub

    Public Shared Sub MsgBox(msg As String, ex As Exception, Optional level As LogLevel = LogLevel.Error)
        Entry(level, ex)
        Dim style As MsgBoxStyle
        ' Levels up to Information show the information icon, levels below Error show the
        ' exclamation icon, and Error and above show the critical icon.
        Select Case level
            Case Is <= LogLevel.Information
                style = MsgBoxStyle.Information
            Case Is < LogLevel.Error
                style = MsgBoxStyle.Exclamation
            Case Else
                style = MsgBoxStyle.Critical
        End Select
        ' msg is a format string whose {0} receives ex.Message; the full exception goes only to
        ' the log.
        Interaction.MsgBox(String.Format(msg, ex.Message) & Environment.NewLine & Environment.NewLine & "Consultez le journal pour plus d'information.",
                            style)
    End Sub

    Public Shared Sub [Try](action As Action, Optional level As LogLevel = LogLevel.Error)
        Try
            action.Invoke()
        Catch ex As Exception
            ' The exception is logged and swallowed, so the caller can't tell whether action
            ' succeeded.
            Entry(level, ex)
        End Try
    End Sub

    Public Shared Sub Debug(message As String, ParamArray args As Object())
        Entry(LogLevel.Debug, message, args)
    End Sub

    Public Shared Sub Information(message As String, ParamArray args As Object())
        Entry(LogLevel.Information, message, args)
    End Sub

    Public Shared Sub Warning(message As String, ParamArray args As Object())
        Entry(LogLevel.Warning, message, args)
    End Sub

    Public Shared Sub [Error](message As String, ParamArray args As Object())
        Entry(LogLevel.Error, message, args)
    End Sub

    Public Shared Sub Warning(ex As Exception)
        Entry(LogLevel.Warning, ex)
    End Sub

    Public Shared Sub Warning(message As String, ex As System.Exception)
        Entry(LogLevel.Warning, message, ex)
    End Sub

    Public Shared Sub [Error](ex As Exception)
        Entry(LogLevel.Error, ex)
    End Sub

    Public Shared Sub [Error](message As String, ex As System.Exception)
        Entry(LogLevel.Error, message, ex)
    End Sub

    Public Shared Function LogToServeurActivation(Optional value As Boolean = True) As IDisposable
        ' The value in force before this call is captured, so disposing the result restores it,
        ' and nested scopes unwind in reverse order.
        Dim serSave = LogUtil.BrivorioLogger.LogToServeurActivation
        LogUtil.BrivorioLogger.LogToServeurActivation = value
        Return New Util.ActionDisposer(Sub() LogUtil.BrivorioLogger.LogToServeurActivation = serSave)
    End Function
End Class
End Namespace 'Brivorio.Logging
