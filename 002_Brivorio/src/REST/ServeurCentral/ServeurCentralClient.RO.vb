' Drives the product recognition endpoints: training is toggled and polled, a PNG is sent for a
' numeric result, and product photos are uploaded. Training photos can also be saved straight into
' a local data directory without HTTP. Long-running requests return a MsgBox reply.
Imports System.IO
Imports System.Data.Linq.SqlClient
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Net.Http
Imports Brivorio.Database
Imports Brivorio.Extensions
Imports Brivorio.Util
Imports Brivorio.Configuration
Imports Newtonsoft.Json
Imports Brivorio.REST.ServeurCentral.Dto

Namespace REST.ServeurCentral
Partial Public Class ServeurCentralClient
    Inherits HttpClient

    Public Async Function IsTraining() As Task(Of Boolean)
        Return Await Response(Of Boolean)(GetAsync("produitro/train"))
    End Function

    ''' <summary>
    ''' Training is polled, started and stopped on the same produitro/train path with GET, POST and
    ''' DELETE.
    ''' </summary>
    Public Async Function StartTraining() As Task
        Await ResponseAsEmpty(PostAsync("produitro/train", Nothing))
    End Function

    Public Async Function StopTraining() As Task
        Await ResponseAsEmpty(DeleteAsync("produitro/train", Nothing))
    End Function

    Public Async Function GetROResult(image As Image) As Task(Of Decimal())
        Using stream As New MemoryStream
            ' The image is re-encoded as PNG whatever its source format, and rewinding afterwards
            ' makes StreamContent send it from its first byte.
            image.Save(stream, ImageFormat.Png)
            stream.Seek(0, SeekOrigin.Begin)
            Dim content As New StreamContent(stream)

            Return Await [Response](Of Decimal())(PutAsync("produitro", content))
        End Using
    End Function

    Public Async Function PostPhotoProduitRO(produitID As Guid, photo As Stream) As Task
        ' The caller's stream is sent from its current position.
        Await ResponseAsEmpty(PostAsync(String.Format("produitro/photo/{0}", produitID), New StreamContent(photo)))
    End Function

    ''' <summary>
    ''' Ajoute une photo à l'entraînement du réseau de neurones.
    ''' </summary>
    ''' <param name="produitID">ID du produit</param>
    ''' <param name="stream">Stream de l'image PNG</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Async Function PostPhotoProduitRO_Serveur(produitID As Guid, stream As Stream) As Task
        Dim indexRO As Integer

        Using ctx = Context.NewBrivorioDB
            ' SetIndexROIfNull gives the product an index if it has none, so the folder prefix
            ' below is built from an assigned index.
            Dim produit = Database.Produit.GetByProduitID(produitID)
            produit.SetIndexROIfNull()
            indexRO = produit.IndexRO
        End Using

        Dim dataDir = New DirectoryInfo(Config.RODataDirectory)
        dataDir.Create()

        Dim entrainementDir As DirectoryInfo = If(dataDir.GetDirectories().FirstOrDefault(Function(d) d.Name.StartsWith(String.Format("{0}.", indexRO))),
                                                  FileUtil.Combine(dataDir, String.Format("{0}.{1}.{2}", indexRO, produitID, "todo")))
        entrainementDir.Create()

        ' Each photo gets a fresh GUID name, so repeated uploads for the same product never
        ' overwrite each other.
        Dim photoPath = Path.Combine(entrainementDir.FullName, Guid.NewGuid().ToString() & ".png")
        Using photoStream = File.Create(photoPath)
            Await stream.CopyToAsync(photoStream)
        End Using

    End Function

    ''' <summary>
    ''' Allows sending a long running http request.
    ''' The client gets a direct response in the form of a MSGBOX and 
    ''' the server does the rest. 
    ''' </summary>
    ''' <param name="method">The http method</param>
    ''' <param name="query">The request</param>
    ''' <returns>An instance of class msgbox</returns>
    ''' <remarks></remarks>
    Public Async Function RequestMsgBox(method As String, query As String) As Task(Of Dto.MsgBox)
        Dim msgBox As Dto.MsgBox

        ' ToUpper makes the verb case-insensitive, so "post" works. DELETE and any other verb
        ' throw, and POST and PUT send no body.
        Select Case method.ToUpper
            Case "GET"
                msgBox = Await ([Response](Of Dto.MsgBox)(GetAsync(query)))
            Case "POST"
                msgBox = Await [Response](Of Dto.MsgBox)(PostAsync(query, Nothing))
            Case "PUT"
                msgBox = Await [Response](Of Dto.MsgBox)(PutAsync(query, Nothing))
            Case Else
                Throw New Exception("Invalid method: " & method)
        End Select

        Return msgBox
    End Function
End Class
End Namespace
