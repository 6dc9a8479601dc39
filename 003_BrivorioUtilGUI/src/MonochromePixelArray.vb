' Holds a 1 bpp bitmap unpacked into one byte per pixel, so the indexer becomes a plain array
' access instead of bit masking. The constructor unpacks Data into Pixels when the lock allows
' reading. Dispose packs Pixels back into Data before the base Dispose copies Data to the bitmap
' and unlocks it, so pixel changes reach the bitmap only through Dispose.
Imports System.Drawing.Imaging

Public Class MonochromePixelArray
    Inherits IndexPixelArray

    Private ReadOnly Pixels As Byte(,)

    Friend Sub New(image As Bitmap, mode As Imaging.ImageLockMode)
        ' The format check runs as the base constructor's argument, so a wrong format throws
        ' before the bitmap is locked.
        MyBase.New(ValidatePixelFormat(image), mode)
        ' Indexed as (row, column).
        Pixels = New Byte(image.Height - 1, image.Width - 1) {}
        If Not Read Then Return
        For y = 0 To image.Height - 1
            For x = 0 To image.Width - 1 Step 8
                Dim offset = y * BitmapData.Stride + (x >> 3)
                Dim eight As Byte = Data(offset)
                ' Math.Min limits the last byte of a row to the pixels that exist; with width 10,
                ' the second group reads only 2 bits.
                For i = 0 To Math.Min(image.Width - x, 8) - 1
                    Pixels(y, x + i) = If((eight And 1 << 7 - i) = 0, 0, 1)
                Next
            Next
        Next
    End Sub

    Default Public Overrides Property Pixel(x As Integer, y As Integer) As Integer
        Get
            ' Unlike the base indexer, no lock-mode check is made here; out-of-range coordinates
            ' throw from the array.
            Return Pixels(y, x)
        End Get
        Set(value As Integer)
            Pixels(y, x) = value
        End Set
    End Property

    Private Shared Function ValidatePixelFormat(image As Bitmap) As Image
        If image.PixelFormat <> PixelFormat.Format1bppIndexed Then Throw New NotSupportedException()
        Return image
    End Function

    Public Overrides Sub Dispose()
        If Write Then
            For y = 0 To Bitmap.Height - 1
                For x = 0 To Bitmap.Width - 1 Step 8
                    Dim offset = y * BitmapData.Stride + (x >> 3)
                    ' Starting from zero means unused bits in a row's last byte are written back
                    ' as zero.
                    Dim eight As Byte = 0
                    For i = 0 To Math.Min(Bitmap.Width - x, 8) - 1
                        ' A pixel value of 1 at i=0 sets bit 7 (128).
                        eight = eight Or (Pixels(y, x + i) << (7 - i And 7))
                    Next
                    Data(offset) = eight
                Next
            Next
        End If
        MyBase.Dispose()
    End Sub

End Class
