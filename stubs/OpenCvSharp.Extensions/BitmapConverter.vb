' A stand-in for OpenCvSharp.Extensions (package OpenCvSharp4.Extensions, not served here): only
' Mat to Bitmap, through an in-memory PNG that System.Drawing decodes.
Imports System.Runtime.CompilerServices

Namespace Global.OpenCvSharp.Extensions
    Public Module BitmapConverter
        <Extension>
        Public Function ToBitmap(src As Mat) As Bitmap
            Using stream As New MemoryStream(src.ToBytes(".png"))
                Using decoded As New Bitmap(stream)
                    Return New Bitmap(decoded)
                End Using
            End Using
        End Function
    End Module
End Namespace
