' Manages server-side backups on the single system/backup path, choosing the action by HTTP verb:
' GET lists, POST creates, PUT restores and DELETE removes. The backup name goes through
' BuildQuery as a "name" parameter.
Imports Brivorio.REST.ServeurCentral.Dto
Imports System.Net.Http

Namespace REST.ServeurCentral
Partial Public Class ServeurCentralClient
    Inherits HttpClient

    Public Async Function GetBackupList() As Task(Of List(Of Backup))
        Return Await Response(Of List(Of Backup))(GetAsync("system/backup"))
    End Function

    Public Async Function CreateBackup(name As String) As Task(Of Integer)
        ' No request body is sent, so the name travels only in the query.
        Return Await Response(Of Integer)(PostAsync(BuildQuery("system/backup", "name", name), Nothing))
    End Function

    Public Async Function RestoreBackup(name As String) As Task(Of Integer)
        Return Await Response(Of Integer)(PutAsync(BuildQuery("system/backup", "name", name), Nothing))
    End Function

    Public Async Function DeleteBackup(name As String) As Task
        Await ResponseAsEmpty(DeleteAsync(BuildQuery("system/backup", "name", name), Nothing))
    End Function

End Class
End Namespace
