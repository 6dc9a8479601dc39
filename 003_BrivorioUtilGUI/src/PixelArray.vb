' Base for pixel access. It locks the whole bitmap in its own pixel format and copies the bytes
' into the managed array Data when reading is allowed. Dispose copies Data back when writing is
' allowed, then unlocks. Subclasses interpret Data, guarding their indexers with the Read and
' Write flags taken from the lock mode. FromBitmap picks the subclass by format. An instance must
' be disposed to unlock the bitmap.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class PixelArray
    Implements IDisposable

    Protected ReadOnly Bitmap As Bitmap
    Protected ReadOnly BitmapData As BitmapData
    Protected ReadOnly Data As Byte()

    Private _Read As Boolean
    Protected ReadOnly Property Read As Boolean
        Get
            Return _Read
        End Get
    End Property

    Private _Write As Boolean
    Protected ReadOnly Property Write As Boolean
        Get
            Return _Write
        End Get
    End Property

    Protected Sub New(bitmap As Bitmap, mode As ImageLockMode)
        Me.Bitmap = bitmap
        ' ReadWrite contains both flag bits, so it sets both Read and Write.
        Me._Read = (mode And ImageLockMode.ReadOnly) > 0
        Me._Write = (mode And ImageLockMode.WriteOnly) > 0
        Me.BitmapData = bitmap.LockBits(
           New Rectangle(New Point(), bitmap.Size),
           mode,
           bitmap.PixelFormat)
        ' Stride is negative for bottom-up bitmaps, hence Abs; size covers all rows including
        ' padding.
        Dim size As Integer = Math.Abs(BitmapData.Stride) * BitmapData.Height
        Data = New Byte(size - 1) {}
        ' In write-only mode the buffer starts zeroed instead of holding the bitmap's bytes.
        If Read Then Marshal.Copy(BitmapData.Scan0, Data, 0, size)
    End Sub

    Public Shared Function FromBitmap(image As Bitmap, Optional mode As ImageLockMode = ImageLockMode.ReadWrite) As PixelArray
        ' Only 1 bpp goes to the indexed classes; every other format goes to ColorPixelArray.
        Select Case image.PixelFormat
            Case PixelFormat.Format1bppIndexed
                Return GUI.IndexPixelArray.FromBitmap(image, mode)
            Case Else
                Return GUI.ColorPixelArray.FromBitmap(image, mode)
        End Select
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        ' The copy must happen before UnlockBits, since Scan0 is valid only while the bits are
        ' locked.
        If Write Then Marshal.Copy(Data, 0, BitmapData.Scan0, Data.Length)
        Bitmap.UnlockBits(BitmapData)
    End Sub

End Class
