Imports System.IO

Namespace Logging
Public Class RotatingLog
    Implements ILog

    Private Const IndexFileName = "index.txt"

    Private Property Segments As New List(Of FileLog)

    Public ReadOnly Property Granularity As Integer
        Get
            Return Segments.Count
        End Get
    End Property

    Private _Size As Long

    Public Property Size As Long
        Get
            Return _Size
        End Get
        Set(value As Long)
            _Size = value
        End Set
    End Property

    Private Property CurrentIndex As Int32
        Get
            If Not LogIndexFile.Exists Then Return 0
            Using sr = LogIndexFile.OpenText
                Return Int32.Parse(sr.ReadToEnd)
            End Using
        End Get
        Set(value As Int32)
            Using sW As New StreamWriter(LogIndexFile.Create)
                sW.Write(value)
            End Using
        End Set
    End Property

    Public Sub New(logDir As String, Optional granularity As Integer = 10)
        _LogDir = New DirectoryInfo(logDir)
        _LogIndexFile = New FileInfo(Path.Combine(Me.LogDir.FullName, IndexFileName))
        While Me.Granularity < granularity
            ' Segment files are named after the directory itself: for a logDir named App, they are
            ' App.0 to App.9 inside it.
            Segments.Add(New FileLog(Path.Combine(Me.LogDir.FullName, Me.LogDir.Name) & "." & Me.Granularity))
        End While
    End Sub

    Private _LogDir As DirectoryInfo

    Private ReadOnly Property LogDir As DirectoryInfo
        Get
            Return _LogDir
        End Get
    End Property

    Private _LogIndexFile As FileInfo

    Private ReadOnly Property LogIndexFile As FileInfo
        Get
            _LogIndexFile.Refresh()
            Return _LogIndexFile
        End Get
    End Property

    Public Sub LogEntry(entry As LogEntry) Implements ILog.LogEntry
        LogDir.Create()
        Dim index = Me.CurrentIndex
        ' Each segment is capped at Size / Granularity bytes. For example, Size 1,000,000 over 10
        ' segments rotates at 100,000 bytes, and after segment 9 the index wraps to 0 and that old
        ' segment is emptied.
        If Segments(index).LogFile.Exists AndAlso Segments(index).LogFile.Length >= Size / Granularity Then
            Me.CurrentIndex = (index + 1) Mod Granularity
            Segments(Me.CurrentIndex).LogFile.Create.Dispose()
        End If
        Segments(Me.CurrentIndex).LogEntry(entry)
    End Sub

    Public Sub Refresh() Implements ILog.Refresh

    End Sub

    Public Sub Clear() Implements ILog.Clear
        ' Deleting the directory also removes index.txt, so the next write starts again at segment
        ' 0.
        LogDir.Delete(True)
    End Sub

    Public Iterator Function EnumerateEntries() As IEnumerable(Of Logging.LogEntry) Implements ILogSource.EnumerateEntries
        For i = 1 To Granularity
            ' Starting at CurrentIndex + 1 yields the oldest entries first: with current segment 3
            ' of 10, the order is 4 to 9, then 0 to 3.
            For Each l In Segments((CurrentIndex + i) Mod Granularity).EnumerateEntries
                Yield l
            Next
        Next
    End Function
End Class
End Namespace
