Imports System.IO
Imports System.Runtime.CompilerServices

Namespace Util
Public Module StreamUtil

#Region " Methods "

    ''' <summary>
    ''' Reads all the data in the stream into a byte array.
    ''' </summary>
    <Extension()>
    Public Function ToArray(stream As Stream) As Byte()
        ' Needs a stream that supports Length. It reads from the current position, so a stream not
        ' at position 0 returns only the remaining bytes.
        Return stream.Read(stream.Length)
    End Function

    ''' <summary>
    ''' Reads the specified number of bytes from a stream into a byte array.
    ''' </summary>
    <Extension()>
    Public Function Read(stream As Stream, count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim bytesRead = 0

        While bytesRead < count
            ' bytesRead + count always equals the requested size, so this read never runs past the
            ' end of the buffer.
            Dim numBytes = stream.Read(buffer, bytesRead, count)
            If numBytes = 0 Then
                Exit While
            End If
            bytesRead += numBytes
            count -= numBytes
        End While

        ' If the stream ended early, the array is shortened to the bytes actually read.
        Array.Resize(buffer, bytesRead)

        Return buffer
    End Function

    ''' <summary>
    ''' Writes the bytes to the current stream.
    ''' </summary>
    <Extension()>
    Public Sub Write(stream As Stream, buffer As Byte())
        stream.Write(buffer, 0, buffer.Length)
    End Sub

    ''' <summary>
    ''' Asynchronously reads bytes from the current stream and writes them to another stream,
    ''' providing progress.
    ''' </summary>
    <Extension()>
    Public Async Function CopyToAsyncWithProgress(stream As Stream,
                                                  destination As Stream,
                                                  progress As ProgressReporter) As Task
        If progress Is Nothing Then
            Await stream.CopyToAsync(destination)
            Return
        End If

        ' A stream that cannot seek leaves MaxValue unset, because its length is unknown.
        If stream.CanSeek Then
            progress.MaxValue = stream.Length
        End If

        Do
            ' Each pass reads up to 1,000,000 bytes (indices 0 to 999999).
            Dim buffer(999999) As Byte
            Dim bytesRead = Await stream.ReadAsync(buffer, 0, 1000000)
            If bytesRead = 0 Then
                Exit Do
            End If
            Await destination.WriteAsync(buffer, 0, bytesRead)
            progress.Increment(bytesRead)
        Loop

        ' This is reached only when a reporter was given.
        progress.Complete()
    End Function

#End Region

End Module
End Namespace
