' Delegate that turns an HTTP response into an HttpException asynchronously.
Imports System.Net.Http
Imports System.Threading.Tasks
Imports System.Web
Imports Newtonsoft.Json

Namespace REST
Delegate Function ResponseExceptionMaker(response As HttpResponseMessage) As Task(Of HttpException)
End Namespace
