' Sends a log entry by SMTP to the configured recipients, using the log email credentials from
' configuration. The subject combines time, application name and level. The body is the message,
' with an optional comment placed before it.
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Util

Namespace Logging
    Public Class EmailLogger
        Implements ILogger

        Public Property Recipients As String() = {}

        Public Sub LogEntry(entry As LogEntry, comment As String)
            ' With no recipients, nothing is sent and no SMTP client is created.
            If (Recipients.Length = 0) Then Return
            Using client = EmailUtil.GetSmtpClient(Config.LogEmailCredentials.Value)
                Using mail = EmailUtil.NewMailMessage(Recipients)
                    ' If no application matches the entry's ID, the null-conditional leaves the
                    ' name blank in the subject.
                    Dim app = Application.Values.FirstOrDefault(Function(x) x.ID = entry.AppID)
                    mail.Subject = String.Format("{0} ({1}): {2}", entry.DateAndTime, app?.Nom, entry.Level)
                    Dim sb = New System.Text.StringBuilder
                    If Not NullableUtil.IsNullOrEmpty(comment) Then
                        sb.AppendLine(comment)
                        sb.AppendLine()
                        sb.AppendLine("Log entry message:")
                    End If
                    sb.Append(entry.Message)
                    mail.Body = sb.ToString()
                    client.Send(mail)
                End Using
            End Using
        End Sub

        Public Sub LogEntry(entry As LogEntry) Implements ILogger.LogEntry
            LogEntry(entry, Nothing)
        End Sub
    End Class
End Namespace
