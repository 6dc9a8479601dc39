' Captures webcam frames from device 0 on a background thread and keeps the latest one as a
' Bitmap, raising FrameCaptured for each new frame. Turning Enabled on claims the shared "CAMERA"
' resource and starts CaptureLoop. Turning it off interrupts that thread, which then releases the
' device and resets the claim. The loop and GetCurrentFrame lock on the instance and share the
' Paused flag, so a caller gets its own copy of a frame that is not being replaced. When another
' holder requests the resource, this instance stops capturing and grants it.
Imports OpenCvSharp
Imports OpenCvSharp.Extensions
Imports System.Threading
Imports Brivorio.Logging
Imports Brivorio.Util
Imports Size = System.Drawing.Size

Namespace Hardware
    Public Class Camera
        Implements IDisposable
        Private WithEvents Resource As New LocalResourceManager("CAMERA")
        Private _CurrentFrame As Bitmap = Nothing
        Public Event FrameCaptured(sender As Camera)
        Private captureThread As Thread = Nothing
        Property Paused As Boolean = False

        Shared ReadOnly Property Resolutions As New List(Of Size) From
            {
                New Size(640, 480),
                New Size(800, 600),
                New Size(1024, 768),
                New Size(1280, 720),
                New Size(1280, 960),
                New Size(1600, 1200),
                New Size(1920, 1080),
                New Size(2048, 1536),
                New Size(2592, 1944),
                New Size(3264, 2448),
                New Size(4032, 3024)
            }

        Private Sub CameraRequested(sender As Object, ByRef granted As Boolean) Handles Resource.Requested
            Enabled = False
            granted = True
        End Sub

        ReadOnly Property CurrentFrame As Bitmap
            Get
                Return _CurrentFrame
            End Get
        End Property

        Function GetCurrentFrame() As Bitmap
            ' Holds the same lock as the capture loop while copying, and Paused keeps the loop
            ' from storing new frames. The disposer clears Paused on every exit, including the
            ' early Nothing return. The returned Bitmap is a new copy that belongs to the caller.
            SyncLock Me
                Using New ActionDisposer(Sub()
                                             Paused = False
                                         End Sub)
                    Paused = True
                    Dim frame = CurrentFrame
                    If frame Is Nothing Then Return Nothing
                    Return New Bitmap(frame)
                End Using
            End SyncLock
        End Function

        Property Enabled As Boolean
            Get
                Return captureThread IsNot Nothing
            End Get
            Set(value As Boolean)
                If value <> Enabled Then
                    If value Then
                        ' Blocks until the claim finishes. If the claim fails within the 10000
                        ' argument, this throws and capture stays off.
                        If Not AsyncUtil.AwaitSync(Function() Resource.Claim(10000)) Then
                            Throw New Exception("Could not claim Camera resource")
                        Else
                            captureThread = New Thread(AddressOf CaptureLoop)
                            captureThread.Start()
                        End If
                    Else
                        ' The interrupt reaches the loop as a ThreadInterruptedException at
                        ' Thread.Sleep(0) or at a lock wait, which ends the loop.
                        captureThread.Interrupt()
                        captureThread = Nothing
                    End If
                End If
            End Set
        End Property

        Private _Resolution As Size?

        Private ReadOnly index As Integer
        Private ReadOnly capture As VideoCapture

        Property Resolution As Size
            Get
                Return New Size(CInt(capture.Get(VideoCaptureProperties.FrameWidth)), CInt(capture.Get(VideoCaptureProperties.FrameHeight)))
            End Get
            Set(value As Size)
                ' The Nullable comparison gives Nothing while no resolution is stored, and that
                ' reads as False, so the first assignment always applies. Later assignments apply
                ' only when the size changes.
                If Not (_Resolution = value).GetValueOrDefault() Then
                    _Resolution = value
                    SetResolution()
                End If
            End Set
        End Property

        Private Sub SetResolution()
            If _Resolution IsNot Nothing Then
                capture.Set(VideoCaptureProperties.FrameWidth, _Resolution.Value.Width)
                capture.Set(VideoCaptureProperties.FrameHeight, _Resolution.Value.Height)
            End If
        End Sub

        Public Sub New()
            index = 0
            capture = New VideoCapture(index)
        End Sub

        Private Sub CaptureLoop()
            Dim mat As New Mat

            capture.Open(index)
            ' The stored resolution is applied again here, because an earlier Set ran before Open.
            SetResolution()

            If capture.IsOpened Then

                While True
                    Try
                        Thread.Sleep(0)
                        Try
                            capture.Read(mat)
                        Catch ex As AccessViolationException
                            '1 time out of 10 calling capture.Read() results in an AccessViolationException (don't ask me why, i have no idea)
                        End Try

                        ' Skips empty reads, for example when the swallowed
                        ' AccessViolationException leaves mat unfilled.
                        If mat.Height * mat.Width = 0 Then Continue While
                        If Not Paused Then
                            SyncLock Me
                                ' Using captures the previous frame before it is replaced, so the
                                ' old Bitmap is disposed only after the new one is stored and the
                                ' handlers have run.
                                Using CurrentFrame
                                    _CurrentFrame = mat.ToBitmap
                                    Try
                                        RaiseEvent FrameCaptured(Me)
                                    Catch ex As Exception
                                        ' Handler errors are logged so that a faulty subscriber
                                        ' does not stop capture.
                                        Log.Error("Error in FrameCaptured event handler", ex)
                                    End Try
                                End Using
                            End SyncLock
                        End If
                    Catch ex As ThreadInterruptedException
                        Exit While
                    End Try
                End While
                capture.Release()
                Resource.Reset()
            Else
                ' The device did not open, so the claim is given back and capture reads as disabled.
                If captureThread Is Thread.CurrentThread Then captureThread = Nothing
                Resource.Reset()
            End If
            mat.Dispose()
        End Sub

        Sub Start()
            Enabled = True
        End Sub
        Sub [Stop]()
            Enabled = False
        End Sub

        Sub Dispose() Implements IDisposable.Dispose
            Dim runningThread = captureThread
            Enabled = False
            ' The thread reference is taken before Enabled clears it. Joining lets the loop
            ' release the device before capture is disposed. The join is skipped when Dispose runs
            ' on the capture thread itself, which would otherwise wait on itself.
            If runningThread IsNot Nothing AndAlso runningThread IsNot Thread.CurrentThread Then runningThread.Join()
            capture.Dispose()
            _CurrentFrame?.Dispose()
            Resource.Dispose()
            GC.SuppressFinalize(Me)
        End Sub
    End Class
End Namespace
