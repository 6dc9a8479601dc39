' Moves files between this machine and the server's file endpoints. Delivery photos are listed and
' decoded by order number, and invoice PDFs are streamed to or from a local path keyed by
' transaction GUID. Application and installer files are saved through GetAsyncToFile.
Imports System.Drawing
Imports System.IO
Imports System.Net.Http
Imports Brivorio.Configuration

Namespace REST.ServeurCentral
Partial Public Class ServeurCentralClient
    Inherits HttpClient

    Public Async Function GetLivraisonPhotoList(cmdNo As String) As Task(Of String())
        Return Await Response(Of String())(GetAsync("file/photo/livraison/" & cmdNo & "/list"))
    End Function

    Public Async Function GetLivraisonPhoto(cmdNo As String, photoName As String) As Task(Of Image)
        Using stream As Stream = Await ResponseAsStream(GetAsync(BuildQuery(String.Format("file/photo/livraison/{0}", cmdNo), "name", photoName)))
            Dim ms As New MemoryStream()
            Await stream.CopyToAsync(ms)
            ' CopyToAsync leaves the position at the end; rewinding lets Image.FromStream read
            ' from the first byte.
            ms.Seek(0, SeekOrigin.Begin)
            ' The MemoryStream is not disposed, which matters because GDI+ needs the source stream
            ' for the image's lifetime.
            Return Image.FromStream(ms)
        End Using
    End Function

    Public Async Function GetFacturePdf(invTransactionID As Guid, pdfFileName As String) As Task
        Using stream As Stream = Await ResponseAsStream(GetAsync(String.Format("file/facture/{0}", invTransactionID)))
            Using fileStream As FileStream = File.Create(pdfFileName)
                Await stream.CopyToAsync(fileStream)
            End Using
        End Using
    End Function

    Public Async Function PutFacturePdf(invTransactionID As Guid, pdfFileName As String) As Task
        Using fileStream As FileStream = File.OpenRead(pdfFileName)
            ' The upload is awaited inside the Using, so the file stays open while StreamContent
            ' reads it.
            Await ResponseAsEmpty(PutAsync(String.Format("file/facture/{0}", invTransactionID), New StreamContent(fileStream)))
        End Using
    End Function

    Public Async Function GetApplicationFile(nameOnServer As String, downloadPath As String) As Task
        Await GetAsyncToFile(Me, BuildQuery("file/application", "name", nameOnServer), New FileInfo(downloadPath))
    End Function

    Public Async Function GetInstaller() As Task
        ' The destination comes from Config.InstallerFile, not from the caller.
        Await GetAsyncToFile(Me, "file/installer", New FileInfo(Config.InstallerFile))
    End Function

End Class
End Namespace
