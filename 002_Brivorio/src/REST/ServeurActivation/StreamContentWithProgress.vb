Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Threading
Imports Brivorio.Util

Namespace REST.ServeurActivation
''' <summary>
''' Classe de "content" qui lit un stream par blocs en avançant un objet de progression 
''' au fur et à mesure. La progression permet de surveiller l'état de la transmission du fichier,
''' particulièrement lors d'un téléversement.
''' </summary>
Friend Class StreamContentWithProgress
    Inherits StreamContent

    Private Stream As Stream
    Private Buffer As Byte()
    Private ProgressReporter As ProgressReporter

    ''' <summary>
    ''' bufferSize is in bytes, with a default of 1,000,000. A negative size throws. A size of 0
    ''' ends the loop at once, so nothing is sent.
    ''' </summary>
    Public Sub New(stream As Stream, progressReporter As ProgressReporter, Optional bufferSize As Integer = 1000000)
        MyBase.New(stream)
        Me.Stream = stream
        ' A missing reporter is replaced, so the reporter is never checked for Nothing later.
        Me.ProgressReporter = If(progressReporter, New ProgressReporter())
        Me.Buffer = New Byte(bufferSize - 1) {}
    End Sub

    ''' <summary>
    ''' See <see cref="StreamContent.SerializeToStreamAsync(Stream, TransportContext)"/> for docs.
    ''' </summary>
    Protected Overrides Async Function SerializeToStreamAsync(ByVal stream As System.IO.Stream, ByVal context As System.Net.TransportContext) As System.Threading.Tasks.Task
        ' Reading Length needs a stream that supports seeking.
        ProgressReporter.MaxValue = Me.Stream.Length
        ProgressReporter.Value = 0D

        Dim bytes As Integer
        Do
            bytes = Await Me.Stream.ReadAsync(Buffer, 0, Buffer.Length)
            ' A read of zero bytes marks the end of the stream.
            If bytes = 0 Then Exit Do
            Await stream.WriteAsync(Buffer, 0, bytes)
            ' Progress grows only after the block has been written.
            ProgressReporter.Increment(bytes)
        Loop

        ' Complete is skipped if a read or write throws.
        ProgressReporter.Complete()
    End Function

End Class
End Namespace
