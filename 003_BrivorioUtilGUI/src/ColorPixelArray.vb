' Reads and writes whole pixels as Color values over the byte copy that PixelArray makes of a
' locked bitmap. The indexer finds a pixel's byte offset from the row stride and the pixel size.
' It then maps those bytes in blue, green, red (and alpha) order for the 24 and 32 bit formats,
' and any other format throws NotSupportedException. Reads need a lock mode that includes reading
' and writes need one that includes writing. Changes reach the bitmap only when the base Dispose
' copies the buffer back.
Imports System.Drawing.Imaging

Public Class ColorPixelArray
    Inherits PixelArray

    Protected ReadOnly BytesPerPixel As Integer

    Public Sub New(image As Bitmap, lockMode As Imaging.ImageLockMode)
        MyBase.New(image, lockMode)
        ' GetPixelFormatSize gives bits per pixel, so 32bpp yields 4 bytes and 24bpp yields 3.
        BytesPerPixel = Image.GetPixelFormatSize(Bitmap.PixelFormat) / 8
    End Sub

    Public Shared Shadows Function FromBitmap(image As Bitmap, Optional mode As ImageLockMode = ImageLockMode.ReadWrite) As ColorPixelArray
        Return New ColorPixelArray(image, mode)
    End Function

    Default Public Property Pixel(x As Integer, y As Integer) As Color
        Get
            If Not Read Then Throw New InvalidOperationException()
            ' Rows start at multiples of Stride, which can include padding, so rows are not Width
            ' * BytesPerPixel apart; e.g. stride 300, 3 bytes per pixel, x=2, y=1 gives offset
            ' 306.
            Dim offset = y * BitmapData.Stride + x * BytesPerPixel
            Select Case Bitmap.PixelFormat
                Case PixelFormat.Format24bppRgb
                    ' GDI+ stores these formats in memory as blue, green, red (then alpha), hence
                    ' the reversed indices.
                    Return Color.FromArgb(Data(offset + 2), Data(offset + 1), Data(offset + 0))
                Case PixelFormat.Format32bppArgb
                    Return Color.FromArgb(Data(offset + 3), Data(offset + 2), Data(offset + 1), Data(offset + 0))
                Case PixelFormat.Format16bppGrayScale
                Case Else
                    Throw New NotSupportedException()
            End Select
        End Get
        Set(value As Color)
            If Not Write Then Throw New InvalidOperationException()
            Dim offset = y * BitmapData.Stride + x * BytesPerPixel
            Select Case Bitmap.PixelFormat
                Case PixelFormat.Format24bppRgb
                    Data(offset + 2) = value.R
                    Data(offset + 1) = value.G
                    Data(offset + 0) = value.B
                Case PixelFormat.Format32bppArgb
                    Data(offset + 3) = value.A
                    Data(offset + 2) = value.R
                    Data(offset + 1) = value.G
                    Data(offset + 0) = value.B
                Case PixelFormat.Format16bppGrayScale
                Case Else
                    Throw New NotSupportedException()
            End Select
        End Set
    End Property

End Class
