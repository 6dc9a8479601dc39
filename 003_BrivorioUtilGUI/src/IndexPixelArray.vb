' Exposes pixels of indexed bitmaps as integer palette indices. FromBitmap returns a
' MonochromePixelArray for 1 bpp images and a plain IndexPixelArray for other formats. The indexer
' here handles only 1 bpp, reading and writing single bits inside packed bytes, and throws
' NotSupportedException for any other format.
Imports System.Drawing.Imaging

Public Class IndexPixelArray
    Inherits PixelArray

    Public Sub New(image As Bitmap, lockMode As Imaging.ImageLockMode)
        MyBase.New(image, lockMode)
    End Sub

    ''' <summary>
    ''' Shadows hides the base factory, so callers going through IndexPixelArray get a result typed
    ''' as IndexPixelArray.
    ''' </summary>
    Public Shared Shadows Function FromBitmap(image As Bitmap, Optional mode As ImageLockMode = ImageLockMode.ReadWrite) As IndexPixelArray
        Select Case image.PixelFormat
            Case PixelFormat.Format1bppIndexed
                Return New MonochromePixelArray(image, mode)
            Case Else
                Return New IndexPixelArray(image, mode)
        End Select
    End Function

    Default Public Overridable Property Pixel(x As Integer, y As Integer) As Integer
        Get
            If Not Read Then Throw New InvalidOperationException()
            Select Case Bitmap.PixelFormat
                Case PixelFormat.Format1bppIndexed
                    ' Eight pixels share a byte, with the leftmost pixel in the most significant
                    ' bit; for x=10, x>>3 picks byte 1 of the row and the shift is 5.
                    Dim offset = y * BitmapData.Stride + (x >> 3)
                    Dim s = 7 - (x And 7)
                    Return Data(offset) >> s And 1
                Case Else
                    Throw New NotSupportedException()
            End Select
        End Get
        Set(value As Integer)
            If Not Write Then Throw New InvalidOperationException()
            Select Case Bitmap.PixelFormat
                Case PixelFormat.Format1bppIndexed
                    Dim offset = y * BitmapData.Stride + (x >> 3)
                    ' Single-bit mask for the pixel; x=10 gives 1<<5 = 32.
                    Dim n As Byte = CByte(1 << 7 - (x And 7))
                    ' Any value other than 0 or 1 leaves the byte unchanged.
                    Select Case value
                        Case 0
                            Data(offset) = Data(offset) And Not n
                        Case 1
                            Data(offset) = Data(offset) Or n
                    End Select
                Case Else
                    Throw New NotSupportedException()
            End Select
        End Set
    End Property

End Class
