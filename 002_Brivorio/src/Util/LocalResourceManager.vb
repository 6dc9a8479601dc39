Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography
Imports System.Threading
Imports Brivorio.Configuration

Namespace Util
''' <summary>
''' A shared resource manager
''' </summary>
''' <remarks></remarks>
Public Class LocalResourceManager
    Inherits LocalKey(Of Tuple(Of Long, Boolean))
    Implements IDisposable

    ''' <summary>
    ''' The value that stands for no process
    ''' </summary>
    ''' <remarks></remarks>
    Private Const NoPID As Long = 0L

    ''' <summary>
    ''' The interval at which the manager checks for a request
    ''' </summary>
    ''' <remarks></remarks>
    Private Const Interval As Long = 500L

    ''' <summary>
    ''' The byte converter
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared ReadOnly BitConverter As New BitConverter()

    ''' <summary>
    ''' A delegate for letting the manager check if it's ok to release the resource
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="granted"></param>
    ''' <remarks></remarks>
    Public Delegate Sub RequestedEventHandler(sender As Object, ByRef granted As Boolean)

    ''' <summary>
    ''' Raised when the manager checks if the resource should be released
    ''' </summary>
    ''' <remarks></remarks>
    Public Event Requested As RequestedEventHandler

    ''' <summary>
    ''' Whether this instance is claiming the resource
    ''' </summary>
    ''' <remarks></remarks>
    Private _Claimed As Boolean = False

    ''' <summary>
    ''' Whether this instance is claiming the resource
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Claimed As Boolean
        Get
            Return _Claimed
        End Get
        Private Set(state As Boolean)
            ' Any change of the claim also clears the request flag, so a new holder starts with no
            ' pending request. Releasing writes NoPID, which lets a waiting claimant see the
            ' resource is free.
            _Claimed = state
            If Claimed Then
                Me.Value = Tuple.Create(GetPID(), False)
            Else
                Me.Value = Tuple.Create(NoPID, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Whether to request the resource be released
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property Request As Boolean
        Get
            Return Value.Item2
        End Get
        Set(requested As Boolean)
            ' Keeps the holder in Item1 and changes only the request flag in Item2.
            Me.Value = Tuple.Create(Me.Value.Item1, requested)
        End Set
    End Property

    ''' <summary>
    ''' The request loop thread
    ''' </summary>
    ''' <remarks></remarks>
    Private Thread As Thread = Nothing

    ''' <summary>
    ''' Creates an instance of a resource manager
    ''' </summary>
    ''' <param name="name">A unique name</param>
    ''' <remarks></remarks>
    Sub New(name As String)
        MyBase.New(name, Tuple.Create(NoPID, False))
        ' An instance starts as claimed when the stored holder already equals this process's
        ' identifier.
        Me._Claimed = Value.Item1 = GetPID()
        ' The loop thread is started here and is stopped only by Dispose.
        Me.Thread = New Thread(AddressOf RequestLoop)
        Me.Thread.Start()
    End Sub

    ''' <summary>
    ''' Gets the process ID
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetPID() As Long
        Return GetPID(Process.GetCurrentProcess())
    End Function

    ''' <summary>
    ''' Gets a PID for a process
    ''' </summary>
    ''' <param name="target"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetPID(target As Process, Optional shift As Integer = 0) As Long
        ' The identifier combines the process Id with its start time, so a later process that
        ' reuses the same Id hashes differently. If the start time cannot be read, only the Id is
        ' hashed. Under Mono, the start time one process reads for another is a few ms off what
        ' that process reads for itself, so the time is hashed in whole seconds, after moving it
        ' by shift ms.
        Dim bytes As IEnumerable(Of Byte) = BitConverter.GetBytes(target.Id)
        Try
            bytes = bytes.Concat(BitConverter.GetBytes(target.StartTime.AddMilliseconds(shift).Ticks \ TimeSpan.TicksPerSecond))
        Catch ex As Win32Exception
            'Gracefully acknowledge exception
        End Try
        Using md5 = HashAlgorithm.Create("MD5")
            bytes = md5.ComputeHash(New System.IO.MemoryStream(bytes.ToArray()))
        End Using
        ' Only the first 8 of the 16 MD5 bytes are kept, to fit a Long.
        Return BitConverter.ToInt64(bytes.Take(8).ToArray(), 0)
    End Function

    ''' <summary>
    ''' Whether a process with the given PID exists
    ''' </summary>
    ''' <param name="pid">The PID to look for</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PIDExists(pid As Long) As Boolean
        ' NoPID never matches a process, so an unclaimed resource counts as free.
        If pid = 0L Then Return False
        ' This hashes every running process on each call, half a second before and after its
        ' start time: one of the two whole seconds is the one the process hashed for itself.
        Return Process.GetProcesses().Any(Function(p) GetPID(p, -500) = pid OrElse GetPID(p, 500) = pid)
    End Function

    ''' <summary>
    ''' Loops;
    ''' Requests for resources to be released
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RequestLoop()
        While True
            Try
                ' Dispose interrupts the thread, and the loop ends the next time it sleeps.
                Threading.Thread.Sleep(Interval)
            Catch ex As ThreadInterruptedException
                Exit While
            End Try

            If Me.Claimed AndAlso Me.Request Then

                ' With no handler, or with no handler that sets granted, the resource is never
                ' handed over.
                Dim granted As Boolean = False

                RaiseEvent Requested(Me, granted)

                If granted Then
                    Release()
                End If

            End If
        End While
    End Sub

    ''' <summary>
    ''' Releases the resource
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Release()
        ' Release throws when this instance does not hold the resource, but Reset does not.
        If Not Me.Claimed Then
            Throw New Exception("Resource is not claimed")
        End If

        Me.Reset()
    End Sub

    ''' <summary>
    ''' Resets the resource; setting its instance to not claiming
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Reset()
        Me.Claimed = False
    End Sub

    ''' <summary>
    ''' Disposes this instance
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The loop is stopped but the claim is kept. Release or Reset must be called to free it.
        If Me.Thread IsNot Nothing Then
            Me.Thread.Interrupt()
            Me.Thread = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Blocks until the resource is claimed or until timed out
    ''' </summary>
    ''' <param name="timeout">Length of timeout, in milliseconds</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Async Function Claim(timeout As Long) As Task(Of Boolean)
        ' Takes the resource at once when this instance already holds it or the holder's process
        ' has ended.
        If Me.Claimed OrElse Not Me.PIDExists(Me.Value.Item1) Then
            Me.Claimed = True
            Return True
        Else
            Me.Request = True
        End If


        Dim sw = Stopwatch.StartNew()

        ' The elapsed time is checked before each 500 ms wait. A timeout of 0 still waits once,
        ' and a claim can run up to one interval past its timeout.
        While sw.ElapsedMilliseconds <= timeout
            Await Task.Delay(Interval)
            Dim current = Me.Value
            If current.Item2 Then
                ' Wait for release
            ElseIf current.Item1 = NoPID Then
                Me.Claimed = True
                Return True
            Else
                ' The request flag was cleared but the holder did not become NoPID, so the request
                ' was dropped or another claimant got the resource first.
                Return False
            End If
        End While

        ' Withdraws the request so the holder's loop stops asking it to release.
        Me.Request = False
        Return False
    End Function

End Class
End Namespace
