Imports System.Net.Http
Imports Newtonsoft.Json

Namespace REST
    ''' <summary>
    ''' An HTTP body holding a value as JSON (application/json, UTF-8).
    ''' </summary>
    Public Class JsonContent
        Inherits StringContent

        Public Sub New(value As Object)
            MyBase.New(JsonConvert.SerializeObject(value), Text.Encoding.UTF8, "application/json")
        End Sub
    End Class
End Namespace
