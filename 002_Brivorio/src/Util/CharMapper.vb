' Maps characters onto one representative per group, so that strings can be compared or searched
' while treating a group's characters as equal. In each group string, every character after the
' first maps to that first character, and characters outside all groups map to themselves. The
' Equals and Contains methods compare position by position through Map, which can also upper-case
' its result. The shared factories build their dictionary once, in a Static local, and pass that
' same dictionary to each new instance.
Imports System.Runtime.CompilerServices

Namespace Util
Public Class CharMapper

    Public Property IgnoreCase As Boolean = False

    Public Sub New(groups As IEnumerable(Of String))
        _Map = GroupsToMap(groups)
    End Sub

    Private Sub New(map As Dictionary(Of Char, Char))
        _Map = map
    End Sub

    Private _Map As Dictionary(Of Char, Char)

    Protected Shared Function GroupsToMap(groups As IEnumerable(Of String)) As Dictionary(Of Char, Char)
        Dim map As New Dictionary(Of Char, Char)
        For Each group In groups
            ' The group's first character is not added as a key, so it maps to itself. When a
            ' character appears in several groups, the first group wins: in LooksAlike, "G" maps
            ' to "0", and the later "6G" group adds nothing.
            For Each character In group.Skip(1)

                If Not map.ContainsKey(character) Then

                    map.Add(character, group(0))

                End If

            Next
        Next
        Return map
    End Function

    Public Function Map(c As Char) As Char
        Dim otherChar As Char
        If Not _Map.TryGetValue(c, otherChar) Then
            otherChar = c
        End If
        ' Upper-casing happens after mapping, so with the accent map both "é" and "É" become "E".
        If IgnoreCase Then
            otherChar = Char.ToUpper(otherChar)
        End If
        Return otherChar
    End Function

    Public Function Map(s As String) As String
        Dim sb As New System.Text.StringBuilder
        s.ForEach(Sub(c As Char)
                      sb.Append(Map(c))
                  End Sub)
        Return sb.ToString()
    End Function

    Public Function Equals(a As Char, b As Char) As Boolean
        Return Map(a) = Map(b)
    End Function

    Public Function Equals(a As String, b As String) As Boolean

        ' Map always returns one character per character, so strings of different lengths can
        ' never match.
        If a.Length <> b.Length Then
            Return False
        End If

        For i As Integer = 0 To a.Length - 1
            If Not Equals(a(i), b(i)) Then
                Return False
            End If
        Next

        Return True
    End Function

    Public Function Contains(a As String, b As String) As Boolean
        ' Starts are tried from 0 to a.Length - b.Length, e.g. 0 and 1 for "abc" and "bc". If b is
        ' longer than a, the range is empty and the result is False. If b is empty, the check at i
        ' = 0 succeeds and the result is True.
        For i As Integer = 0 To a.Length - b.Length
            Dim found = True
            For j As Integer = 0 To b.Length - 1
                If Not Equals(a(i + j), b(j)) Then
                    found = False
                    Exit For
                End If
            Next
            If found Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Shared Function IgnoreAccents(Optional ignoreCase As Boolean = False) As CharMapper
        Static map As Dictionary(Of Char, Char) = GroupsToMap(New String() {
                "aàáâãäå",
                "AÀÁÂÃÄÅ",
                "eèéêë",
                "EÈÉÊË",
                "iìíîï",
                "IÌÍÎÏ",
                "oòóôõöø",
                "OÒÓÔÕÖØ",
                "uùúûü",
                "UÙÚÛÜ",
                "yýÿ",
                "YÝŸ",
                "nñ",
                "NÑ",
                "cç",
                "CÇ"
            })

        Return New CharMapper(map) With {.IgnoreCase = ignoreCase}
    End Function

    Public Shared Function LooksAlike() As CharMapper
        Static map As Dictionary(Of Char, Char) = GroupsToMap(New String() {
            "0OQDG",
            "8B5S",
            "1ILJ",
            "2Z?",
            "4A",
            "6G"
        })

        Return New CharMapper(map)
    End Function

End Class
End Namespace
