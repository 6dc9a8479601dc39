Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Splits T-SQL text into batches at GO separator lines and runs them in order over an open
''' connection. Parse fills Batches, and ExecuteScript walks that list, running each batch as many
''' times as the count written after its GO.
''' </summary>
Public Class SqlScript
    Public Shared Function Parse(ByVal script As String) As SqlScript
        Dim s = New SqlScript() With {.Batches = New List(Of Batch)}

        Using r As StringReader = New StringReader(CStr(script))
            Dim content = New Text.StringBuilder

            While (r.Peek() <> -1)
                Dim line = r.ReadLine()
                ' A separator is a line holding only GO, in any case, with optional whitespace, an
                ' optional repeat count and an optional trailing -- comment. For example, "  go 3
                ' -- seed" closes the lines read so far into a batch with Count 3. GO inside a
                ' longer statement line stays in the batch.
                Dim match = Regex.Match(line, "^\s*GO\s*(\d+)?\s*(?:--.*)?$", RegexOptions.IgnoreCase)
                If match.Success Then
                    Dim batch As Batch
                    If String.IsNullOrEmpty(match.Groups(1).Value) Then
                        batch = New Batch(content.ToString)
                    Else
                        ' A count beyond Integer range makes Integer.Parse throw.
                        batch = New Batch(content.ToString, Integer.Parse(match.Groups(1).Value))
                    End If

                    ' Two GO lines in a row add a batch with empty content, which ExecuteScript
                    ' skips.
                    s.Batches.Add(batch)
                    content.Clear()
                Else
                    content.AppendLine(line)
                End If
            End While

            ' Lines after the last GO still form a final batch that runs once.
            If content.Length > 0 Then
                s.Batches.Add(New Batch(content.ToString))
            End If
        End Using

        Return s
    End Function

    Public Sub ExecuteScript(ByVal connection As SqlConnection)
        For Each batch In Batches
            Using command As SqlCommand = New SqlCommand(batch.Content, connection)
                If String.IsNullOrEmpty(command.CommandText) Then
                    Continue For
                End If

                ' A count of 0 runs the batch zero times; the same command object is reused for
                ' each repeat.
                For i = 1 To batch.Count
                    command.ExecuteNonQuery()
                Next
            End Using
        Next
    End Sub

    Public Property Batches As List(Of Batch)

    Public Class Batch
        Public Sub New(ByVal content As String, Optional ByVal count As Integer = 1)
            _Content = content
            _Count = count
        End Sub

        Public ReadOnly Property Content As String
        Public ReadOnly Property Count As Integer
    End Class
End Class
