' Builds SMTP clients and plain-text outgoing messages for the program's e-mail sending account.
' The two lookup overloads fetch stored credentials, either the default account or one chosen by
' id. They then hand these to the username/password overload, which reads host and port from
' configuration and turns on SSL.
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Desktop
Imports Brivorio.Extensions
Imports System.Net
Imports System.Net.Mail
Imports System.Windows.Forms

Namespace Util
Public Module EmailUtil

    Public Function GetSmtpClient() As SmtpClient
        Dim cred As CompteEnvoiCourriel = GetCompteEnvoiCourriel()
        Return GetSmtpClient(cred.UserName, cred.MotdePass)
    End Function

    Public Function GetSmtpClient(ByVal credentialsId As Integer) As SmtpClient
        Dim cred As CompteEnvoiCourriel = GetCompteEnvoiCourriel(credentialsId)
        Return GetSmtpClient(cred.UserName, cred.MotdePass)
    End Function

    ''' <summary>
    ''' Default credentials are switched off, so the server receives only the given username and
    ''' password.
    ''' </summary>
    Public Function GetSmtpClient(ByVal username As String, ByVal password As String) As SmtpClient
        Dim smtp As New SmtpClient()
        smtp.Host = Config.SmtpServer.Value
        smtp.Port = Config.SMTPPort.Value
        smtp.UseDefaultCredentials = False
        smtp.Credentials = New NetworkCredential(username, password)
        smtp.EnableSsl = True
        Return smtp
    End Function

    Public Function NewMailMessage(ParamArray recipients As String()) As MailMessage
        Dim message As New MailMessage
        ' The sender address always comes from the default account, whichever client later sends
        ' the message.
        message.From = New MailAddress(Util.GetCompteEnvoiCourriel().FromEmail)
        recipients.ForEach(Sub(r) message.To.Add(r))
        message.IsBodyHtml = False
        Return message
    End Function

End Module
End Namespace
