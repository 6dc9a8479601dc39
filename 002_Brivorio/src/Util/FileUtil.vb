Imports System.IO

Namespace Util
Public Module FileUtil
    ''' <summary>
    ''' Returns False as soon as any character from the platform's invalid file-name set occurs in
    ''' source, so an empty string passes.
    ''' </summary>
    Public Function IsValidFileName(source As String) As Boolean
        For Each invalidChar In Path.GetInvalidFileNameChars()
            If source.Contains(invalidChar) Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Replaces each invalid character one at a time. The result passes IsValidFileName only if the
    ''' replacement character is itself valid.
    ''' </summary>
    Public Function ToValidFileName(source As String, Optional invalidCharReplacement As Char = "_"c) As String
        For Each invalidChar In Path.GetInvalidFileNameChars()
            source = source.Replace(invalidChar, invalidCharReplacement)
        Next
        Return source
    End Function
    ''' <summary>
    ''' Builds candidate names until exists returns False. The first try has no number and later
    ''' tries add the counter starting at 2: source "a:b" with extension "txt" gives "a_b.txt", then
    ''' "a_b2.txt", then "a_b3.txt". A Nothing extension adds no dot.
    ''' </summary>
    Public Function FindValidFileName(source As String, extension As String, exists As Func(Of String, Boolean), Optional invalidCharReplacement As Char = "_"c) As String
        Dim value As String
        Dim i As Integer = 1
        Do
            value = ToValidFileName(source, invalidCharReplacement)
            value &= If(i = 1, String.Empty, CStr(i))
            value &= If(extension IsNot Nothing, String.Format(".{0}", extension), String.Empty)
            ' The counter is bumped before exists is checked, so the next pass already uses the
            ' following suffix.
            i += 1
        Loop While exists(value)
        Return value
    End Function
    <Runtime.CompilerServices.Extension>
    Function Combine(dir As DirectoryInfo, ParamArray paths As String()) As DirectoryInfo
        ' The directory's full path is put first. Path.Combine drops earlier segments when a later
        ' one is rooted.
        Return New DirectoryInfo(Path.Combine({dir.FullName}.Concat(paths).ToArray()))
    End Function
    Public Async Function CopyFileAsync(sourceFileName As String, destinationFileName As String, Optional overwrite As Boolean = False) As Task
        Using source = New FileInfo(sourceFileName).OpenRead()
            Dim destinationFile = New FileInfo(destinationFileName)
            ' The source is opened before this check, so a missing source fails first. When
            ' overwrite is True, Create truncates an existing destination.
            If Not overwrite AndAlso destinationFile.Exists Then
                Throw New IOException("File exists: " & destinationFileName)
            End If
            Using destination = destinationFile.Create()
                Await source.CopyToAsync(destination)
            End Using
        End Using
    End Function
    Public Async Function CopyDirectoryAsync(sourceDirectoryName As String, destinationDirectoryName As String, Optional overwrite As Boolean = False) As Task
        Dim dir = New DirectoryInfo(sourceDirectoryName)
        Dim dir2 = New DirectoryInfo(destinationDirectoryName)
        ' Create does nothing if the folder exists. Entries are copied depth-first; with overwrite
        ' False the first clash throws and leaves earlier copies in place.
        dir2.Create()
        For Each file As FileSystemInfo In dir.EnumerateFileSystemInfos()
            Dim targetFilePath As String = Path.Combine(dir2.FullName, file.Name)
            If TypeOf file Is DirectoryInfo Then
                Await CopyDirectoryAsync(file.FullName, targetFilePath, overwrite)
            Else
                Await CopyFileAsync(file.FullName, targetFilePath, overwrite)
            End If
        Next
    End Function
End Module
End Namespace
