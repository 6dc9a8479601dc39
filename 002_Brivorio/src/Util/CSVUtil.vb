Imports System.Text

Namespace Util
Public Module CSVUtil

    Const Comma As Char = ","c
    Const NewLine As String = vbCrLf
    Const Quote As Char = """"c

    ''' <summary>
    ''' Converts a table to a CSV string
    ''' </summary>
    ''' <param name="source">Source table</param>
    ''' <returns>String in CSV format</returns>
    <Runtime.CompilerServices.Extension()> _
    Public Function ToCSV(ByVal source As IEnumerable(Of IEnumerable(Of String))) As String
        Dim builder As New StringBuilder()
        For Each row In source
            Dim first As Boolean = True
            For Each item In row
                If Not first Then
                    builder.Append(Comma)
                End If
                builder.Append(ItemToCSV(item))
                first = False
            Next
            ' Every row, including the last, ends in CRLF. FromCSV relies on this when it drops
            ' the piece after the final CRLF.
            builder.Append(NewLine)
        Next
        Return builder.ToString
    End Function

    ' Escape quotes and surround whole string with boundary quotes if a comma or line break found
    Private Function ItemToCSV(ByVal item As String) As String
        ' Quotes are doubled even when the field is not wrapped, and ItemFromCSV reads a doubled
        ' quote back as one. For example, a"b becomes a""b, and a,b becomes "a,b".
        item = item.Replace($"{Quote}", $"{Quote}{Quote}")
        If item.IndexOfAny({Comma, ControlChars.Cr, ControlChars.Lf}) < 0 Then
            Return item
        End If
        Return $"{Quote}{item}{Quote}"
    End Function

    ' Given a string representing a single CSV item and its current index
    ' returns next CSV item as string. Increments index to point to after the value's end.
    Private Function ItemFromCSV(ByVal source As String, ByRef index As Integer) As String
        Dim builder As New StringBuilder
        Dim inQuotes As Boolean = False
        While index < source.Length
            Dim current As Char = source(index)
            ' Past the end this gives Chr(0) instead of throwing, so a quote at the end of the
            ' line is handled.
            Dim nextChar As Char = source.ElementAtOrDefault(index + 1)
            Select Case current
                Case Quote
                    If nextChar = Quote Then
                        builder.Append(Quote)
                        ' This skips the second quote of the pair. Together with the increment
                        ' below, it advances by 2.
                        index += 1
                    Else
                        inQuotes = Not inQuotes
                    End If
                Case Comma
                    If Not inQuotes Then
                        ' The index is left on the comma, and LineFromCSV steps past it.
                        Exit While
                    Else
                        builder.Append(Comma)
                    End If
                Case Else
                    builder.Append(current)
            End Select
            index += 1
        End While
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Column widths come from the header lengths and from each cell's first line. Rows may have
    ''' different numbers of cells, and the width list grows as needed.
    ''' </summary>
    Public Function TableToString(ByVal headers As String(), ByVal table As IEnumerable(Of Object())) As String
        Dim largestColumnSizes As New List(Of Int32)()
        If headers IsNot Nothing Then largestColumnSizes.AddRange(headers.Select(Function(h) h.Length).ToArray())

        ' Determines the largest size of each column
        Dim rows As New List(Of String())()
        For Each row As Object() In table
            Dim rowstring As New List(Of String)
            For cellindex As Int32 = 0 To row.Length - 1
                Dim cell As String = If(row(cellindex)?.ToString(), String.Empty)
                ' The cells are visited in order, so a new column is always the next index.
                ' Nothing becomes 0 for Int32.
                If largestColumnSizes.Count = cellindex Then largestColumnSizes.Add(Nothing)
                Dim firstLineLength As Int32 = cell.IndexOf(vbLf)
                If firstLineLength < 0 Then firstLineLength = cell.Length
                largestColumnSizes(cellindex) = Math.Max(largestColumnSizes(cellindex), firstLineLength)
                rowstring.Add(cell)
            Next
            rows.Add(rowstring.ToArray())
        Next

        Dim returnValue As New StringBuilder

        Dim WriteRow As Action(Of String(), String) = Sub(row As String(), sep As String)
                                                          For cellindex As Int32 = 0 To row.Length - 1
                                                              ' Prepend separator before the cell
                                                              If cellindex > 0 Then returnValue.Append(sep)

                                                              Dim cell As String = row(cellindex).ToString()
                                                              ' Right pad, except for trailing column
                                                              If cellindex < row.Length - 1 Then
                                                                  ' The last column is not padded, so lines have no
                                                                  ' trailing spaces.
                                                                  cell = cell.PadRight(largestColumnSizes(cellindex))
                                                              End If

                                                              returnValue.Append(cell)
                                                          Next
                                                          ' AppendLine writes Environment.NewLine, which is
                                                          ' exactly what the trim after the rows removes.
                                                          returnValue.AppendLine()
                                                      End Sub

        ' Write headers if any
        If headers IsNot Nothing Then
            ' The separator "-+-" is as wide as " | ", so the dashed line lines up under the
            ' header columns.
            WriteRow(headers, " | ")
            ' Draw line
            WriteRow(largestColumnSizes.Select(Function(w) New String("-"c, w)).ToArray(), "-+-")
        End If

        rows.ForEach(Sub(r) WriteRow(r, " | "))
        ' Remove trailing newline
        If returnValue.Length > 0 Then returnValue.Length -= Environment.NewLine.Length

        Return returnValue.ToString()
    End Function

    ''' <summary>
    ''' Converts a string in CSV format to a table
    ''' </summary>
    ''' <param name="source">String in CSV format</param>
    ''' <returns>Table</returns>
    <Runtime.CompilerServices.Extension()> _
    Public Iterator Function FromCSV(ByVal source As String) As IEnumerable(Of IEnumerable(Of String))
        ' Each row must end in CRLF. Text after the last CRLF is not returned, and an empty source
        ' yields no rows. A CRLF inside quotes belongs to the field: pieces are joined back until
        ' the quotes balance.
        Dim lines = source.Split(New String() {NewLine}, StringSplitOptions.None)
        Dim lastnullindex As Int32 = lines.Length - 1
        Dim pending As String = Nothing
        For Each line_raw In lines.Take(lastnullindex)
            pending = If(pending Is Nothing, line_raw, pending & NewLine & line_raw)
            If pending.Count(Function(c) c = Quote) Mod 2 = 0 Then
                Yield LineFromCSV(pending)
                pending = Nothing
            End If
        Next
    End Function

    Private Iterator Function LineFromCSV(ByVal line As String) As IEnumerable(Of String)
        Dim i As Integer = 0
        Do
            ' A Do loop runs at least once, so an empty line yields one empty field.
            Yield ItemFromCSV(line, i)

            ' This steps over the comma that ended the previous field. A comma at the very end
            ' leaves i on Length, so the empty last field is read too.
            i += 1
        Loop While i <= line.Length
    End Function

End Module
End Namespace
