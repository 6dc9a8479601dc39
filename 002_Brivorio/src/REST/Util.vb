' Builds URL query strings and turns HttpClient responses into parsed JSON, strings, streams or
' files. Non-success statuses become an HttpException made by a ResponseExceptionMaker, which
' defaults to GetResponseException. Response reads its body through ResponseAsString.
' GetAsyncToFile downloads into a temporary file through GetAsyncToStream, which uses
' ResponseAsStream and StreamUtil progress copying, then moves the finished file onto the target
' path.
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.IO
Imports System.Web
Imports Newtonsoft.Json.Linq
Imports Brivorio.Util

Namespace REST

    Public Module Util
        ''' <summary>
        ''' Construct a query string for a URL.
        ''' </summary>
        ''' <param name="parameters">An alternating series of parameter names and values.</param>
        Public Function BuildQuery(url As String, ParamArray parameters() As Object) As String
            Dim sb As New System.Text.StringBuilder
            sb.Append(url)
            ' Pairs are read two at a time, so a trailing name without a value is skipped. For
            ' example, BuildQuery("a", "x", 1, "y", Nothing) gives "a?x=1&y=".
            For i = 0 To parameters.Length - 2 Step 2
                ' "?" goes before the first pair and "&" before each later one, whatever the url
                ' already contains.
                sb.Append(If(i = 0, "?"c, "&"c))
                ' Names must be strings, since DirectCast rejects any other type.
                sb.Append(HttpUtility.UrlEncode(DirectCast(parameters(i), String)))
                sb.Append("="c)
                If Not TypeOf parameters(i + 1) Is String Then
                    If parameters(i + 1) IsNot Nothing Then
                        ' A non-string value becomes compact JSON, so a list of 1 and 2 becomes
                        ' [1,2] before encoding. The result is written back into the parameters
                        ' array.
                        parameters(i + 1) = JToken.FromObject(parameters(i + 1)).ToString(Newtonsoft.Json.Formatting.None)
                    Else
                        parameters(i + 1) = String.Empty
                    End If
                End If
                sb.Append(HttpUtility.UrlEncode(DirectCast(parameters(i + 1), String)))
            Next
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Constructs an object (typically an array) from the response stream.
        ''' Expects the response to be formatted as JSON.
        ''' </summary>
        Friend Async Function Response(Of T)(responseTask As Task(Of HttpResponseMessage), _
            Optional exceptionMaker As ResponseExceptionMaker = Nothing) As Task(Of T)
            Dim responseString = Await ResponseAsString(responseTask, exceptionMaker)
            ' A 204 response yields the default of T instead of parsing.
            If responseString Is Nothing Then
                Return Nothing
            End If
            Return JToken.Parse(responseString).ToObject(Of T)()
        End Function

        ''' <summary>
        ''' Checks the response (and its content) for errors.
        ''' Doesn't read any content.
        ''' </summary>
        Friend Async Function ResponseAsEmpty(responseTask As Task(Of HttpResponseMessage), _
            Optional exceptionMaker As ResponseExceptionMaker = Nothing) As Task
            ' On success the body is never read, so the caller keeps the response content
            ' untouched.
            If exceptionMaker Is Nothing Then exceptionMaker = New ResponseExceptionMaker(AddressOf GetResponseException)
            Dim response = Await responseTask
            If Not response.IsSuccessStatusCode Then Throw Await exceptionMaker.Invoke(response)
        End Function

        ''' <summary>
        ''' Returns the response as a string. Returns null if a No Content response is encountered.
        ''' Handles errors.
        ''' </summary>
        Friend Async Function ResponseAsString(responseTask As Task(Of HttpResponseMessage), _
            Optional exceptionMaker As ResponseExceptionMaker = Nothing) As Task(Of String)
            If exceptionMaker Is Nothing Then exceptionMaker = New ResponseExceptionMaker(AddressOf GetResponseException)
            Dim response = Await responseTask
            If response.IsSuccessStatusCode Then
                ' A 204 response returns Nothing before any attempt to read the body.
                If response.StatusCode = Net.HttpStatusCode.NoContent Then Return Nothing
                Return Await response.Content.ReadAsStringAsync()
            Else
                Throw Await exceptionMaker.Invoke(response)
            End If
        End Function

        ''' <summary>
        ''' Returns the response as a stream.
        ''' Handles errors.
        ''' </summary>
        Friend Async Function ResponseAsStream(responseTask As Task(Of HttpResponseMessage), _
            Optional exceptionMaker As ResponseExceptionMaker = Nothing) As Task(Of Stream)
            If exceptionMaker Is Nothing Then exceptionMaker = New ResponseExceptionMaker(AddressOf GetResponseException)
            Dim response = Await responseTask
            If response.IsSuccessStatusCode Then
                Return Await response.Content.ReadAsStreamAsync()
            Else
                Throw Await exceptionMaker.Invoke(response)
            End If
        End Function

        Private Async Function GetResponseException(response As HttpResponseMessage) As Task(Of HttpException)
            Dim statusCode = CInt(response.StatusCode)
            ' Boxing the enum makes String.Format print its name, so a 404 gives a message like
            ' "NotFound: body" while the exception code stays 404.
            Dim statusCodeText As Object = response.StatusCode
            Dim message = Await response.Content.ReadAsStringAsync()
            Return New HttpException(statusCode, String.Format("{0}: {1}", statusCodeText, message))
        End Function

        Friend Async Function GetAsyncToStream(client As HttpClient, query As String, destination As Stream, Optional progress As ProgressReporter = Nothing) As Task
            ' ResponseHeadersRead completes once headers arrive, so Content-Length is known before
            ' the body is streamed.
            Dim response = Await client.GetAsync(query, HttpCompletionOption.ResponseHeadersRead)
            Dim length = response.Content.Headers.ContentLength
            ' MaxValue is only set when the server sent a Content-Length.
            If progress IsNot Nothing And length IsNot Nothing Then progress.MaxValue = length.Value
            ' Wrapping the already-received response in a completed task reuses the status check,
            ' so an error status throws before any copying.
            Dim responseStream = Await ResponseAsStream(Task.FromResult(response), Nothing)
            Try
                Await StreamUtil.CopyToAsyncWithProgress(responseStream, destination, progress)
            Finally
                ' The response stream is released even when copying fails.
                If responseStream IsNot Nothing Then responseStream.Dispose()
            End Try
        End Function

        Friend Async Function GetAsyncToFile(client As HttpClient, query As String, file As FileInfo, Optional progress As ProgressReporter = Nothing) As Task
            ' The download goes to a fresh temporary file, so the target file is untouched if the
            ' transfer fails.
            Dim partialFile As New FileInfo(Path.GetTempFileName())
            Try
                Using tempStream As FileStream = partialFile.Create
                    Await GetAsyncToStream(client, query, tempStream, progress)
                End Using
            Catch
                ' The partial file is removed on any failure and the original exception is
                ' rethrown.
                partialFile.Delete()
                Throw
            End Try
            ' Refresh makes Exists reflect the disk now, the directory is created if missing, and
            ' an existing file is deleted so MoveTo can take its name.
            file.Refresh()
            file.Directory.Create()
            If file.Exists Then file.Delete()
            partialFile.MoveTo(file.FullName)
        End Function

    End Module

End Namespace
