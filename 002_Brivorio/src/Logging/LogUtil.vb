' Formats exceptions into log text and supplies handlers for unhandled and thread exceptions. Each
' handler turns its event arguments into an Exception and passes it to Log. Depending on the
' handler, it then shows a message box, asks whether to quit, or ends the process with exit code
' 1. ExceptionLogMessage recurses through inner exceptions, so nested failures appear in one text.
Imports System.Text
Imports System.Collections.ObjectModel

Namespace Logging
Public Module LogUtil

    ReadOnly Property BrivorioLogger As New BrivorioLogger()

    ''' <summary>
    ''' The output is the optional message and a blank line, then the type name, message and stack
    ''' trace, then any inner exceptions. A null exception yields the text null.
    ''' </summary>
    Public Function ExceptionLogMessage(ex As Exception, Optional msg As String = Nothing) As String
        Dim sb = New StringBuilder()
        If (msg IsNot Nothing) Then
            sb.AppendLine(msg)
            sb.AppendLine()
        End If
        If (ex Is Nothing) Then
            sb.Append("null")
            Return sb.ToString()
        End If
        sb.Append(ex.GetType().FullName + ": ")
        sb.AppendLine(ex.Message)
        If Not String.IsNullOrEmpty(ex.StackTrace) Then sb.AppendLine(ex.StackTrace)
        ' An AggregateException lists every inner exception under a numbered header, separated by
        ' blank lines; for example, two inners give Inner Exception 1/2 and 2/2. Other exceptions
        ' follow only their single InnerException chain.
        If TypeOf ex Is AggregateException Then
            Dim aggEx = DirectCast(ex, AggregateException)
            Dim ex_list As ReadOnlyCollection(Of Exception) = aggEx.InnerExceptions
            Dim i = 1
            For Each ex1 In ex_list
                sb.AppendLine()
                sb.AppendLine(String.Format("Inner Exception {0}/{1}:", i, ex_list.Count))
                sb.Append(ExceptionLogMessage(ex1, Nothing))
                If (i < ex_list.Count) Then sb.AppendLine()
                i += 1
            Next
        ElseIf (ex.InnerException IsNot Nothing) Then
            sb.AppendLine()
            sb.AppendLine("Inner Exception:")
            sb.Append(ExceptionLogMessage(ex.InnerException))
        End If
        Return sb.ToString()
    End Function

    Public Sub UnhandledExceptionHandlerMsgBox(sender As Object, e As UnhandledExceptionEventArgs)
        Log.MsgBox("Une erreur s'est produite dans l'application: {0}", GetException(e), LogLevel.Error)
    End Sub

    Public Sub UnhandledExceptionHandler(sender As Object, e As UnhandledExceptionEventArgs)
        Log.Error(GetException(e))
    End Sub

    Private Function GetException(e As UnhandledExceptionEventArgs) As Exception
        If (TypeOf e.ExceptionObject Is Exception) Then
            Return DirectCast(e.ExceptionObject, Exception)
        Else
            ' An object that is not an exception is wrapped in a new Exception, with its string
            ' form as the message.
            Return New Exception(e.ExceptionObject.ToString())
        End If
    End Function

    Public Sub ApplicationThreadExceptionGUIHandler(ex As Exception)
        ApplicationThreadExceptionGUIHandler(Nothing, New System.Threading.ThreadExceptionEventArgs(ex))
    End Sub

    Public Sub ApplicationThreadExceptionGUIHandler(sender As Object, e As System.Threading.ThreadExceptionEventArgs)
        Log.Error(e.Exception)
        Dim msg = New StringBuilder()
        msg.AppendLine("Une erreur s'est produite dans l'application:")
        msg.AppendLine()
        msg.AppendLine(e.Exception.GetType().Name() & ": " & e.Exception.Message)
        msg.AppendLine()
        msg.AppendLine("Fermer l'application?")
        Dim rep = MsgBox(msg.ToString(), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical)
        Log.Debug("Selected " & rep.ToString())
        ' Only a Yes answer ends the process. No lets the application carry on after the error has
        ' been logged.
        If (rep = MsgBoxResult.Yes) Then
            Environment.Exit(1)
        End If
    End Sub

    Public Sub ApplicationThreadExceptionCriticalHandler(sender As Object, e As System.Threading.ThreadExceptionEventArgs)
        Log.Error(e.Exception)
        Environment.Exit(1)
    End Sub

End Module
End Namespace
