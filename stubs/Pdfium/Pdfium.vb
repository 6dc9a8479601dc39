' A stand-in for Pdfium from its vendor (Patagames.Pdf, .Enums, .Net): the members PdfUtil calls,
' handing the rendering on to the open PDFium build that the Docnet.Core package ships.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Docnet.Core
Imports Docnet.Core.Models

Namespace Global.Patagames.Pdf.Enums
    Public Enum PageRotate
        Normal
    End Enum

    <Flags>
    Public Enum RenderFlags
        FPDF_LCD_TEXT = 2
    End Enum
End Namespace

Namespace Global.Patagames.Pdf
    Public NotInheritable Class PdfCommon
        Public Shared Sub Initialize(Optional licenseKey As String = Nothing)
            ' The open PDFium needs no key.
        End Sub
    End Class

    Public Structure FS_COLOR
        Public A, R, G, B As Integer
        Public Sub New(a As Integer, r As Integer, g As Integer, b As Integer)
            Me.A = a : Me.R = r : Me.G = g : Me.B = b
        End Sub
        Public Shared ReadOnly Property White As New FS_COLOR(255, 255, 255, 255)
        Public Function ToColor() As Color
            Return Color.FromArgb(A, R, G, B)
        End Function
    End Structure
End Namespace

Namespace Global.Patagames.Pdf.Net
    Public Class PdfDocument
        Implements IDisposable
        Friend ReadOnly Data As Byte()
        Public ReadOnly Property Pages As New List(Of PdfPage)

        Private Sub New(data As Byte())
            Me.Data = data
            Using reader = DocLib.Instance.GetDocReader(data, New PageDimensions(1.0))
                For i = 0 To reader.GetPageCount() - 1
                    Using page = reader.GetPageReader(i)
                        Pages.Add(New PdfPage(Me, i, page.GetPageWidth(), page.GetPageHeight()))
                    End Using
                Next
            End Using
        End Sub

        ''' <summary>
        ''' The password is ignored, so an encrypted file cannot be opened with it, unlike Pdfium,
        ''' which uses it to decrypt the document.
        ''' </summary>
        Public Shared Function Load(path As String, Optional password As String = Nothing) As PdfDocument
            Return New PdfDocument(File.ReadAllBytes(path))
        End Function

        Public Shared Function Load(stream As Stream, Optional password As String = Nothing) As PdfDocument
            Using copy As New MemoryStream()
                stream.CopyTo(copy)
                Return New PdfDocument(copy.ToArray())
            End Using
        End Function

        ''' <summary>
        ''' Does nothing here, as the document keeps only its bytes, while Pdfium's Dispose closes
        ''' its native document.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class PdfPage
        Private ReadOnly document As PdfDocument
        Private ReadOnly index As Integer
        ''' <summary>Size in points.</summary>
        Public ReadOnly Property Width As Single
        Public ReadOnly Property Height As Single

        Friend Sub New(document As PdfDocument, index As Integer, width As Single, height As Single)
            Me.document = document : Me.index = index : _Width = width : _Height = height
        End Sub

        ''' <summary>Draws the page stretched over the rectangle (startX, startY, sizeX, sizeY) of the bitmap.</summary>
        Public Sub Render(bitmap As PdfBitmap, startX As Integer, startY As Integer, sizeX As Integer, sizeY As Integer, rotate As Enums.PageRotate, flags As Enums.RenderFlags)
            ' Rotation and render flags are ignored here, unlike Pdfium, which applies both.
            Dim scale = Math.Max(sizeX / Width, sizeY / Height)
            Using reader = DocLib.Instance.GetDocReader(document.Data, New PageDimensions(scale)), page = reader.GetPageReader(index)
                Dim w = page.GetPageWidth(), h = page.GetPageHeight()
                Using rendered As New Bitmap(w, h, PixelFormat.Format32bppArgb)
                    Dim bits = rendered.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
                    Dim bytes = page.GetImage()
                    For y = 0 To h - 1
                        Marshal.Copy(bytes, y * w * 4, bits.Scan0 + y * bits.Stride, w * 4)
                    Next
                    rendered.UnlockBits(bits)
                    Using g = Graphics.FromImage(bitmap.Image)
                        g.DrawImage(rendered, New Rectangle(startX, startY, sizeX, sizeY))
                    End Using
                End Using
            End Using
        End Sub
    End Class

    Public Class PdfBitmap
        Implements IDisposable
        Public ReadOnly Property Image As Bitmap

        Public Sub New(width As Integer, height As Integer, useAlphaChannel As Boolean)
            _Image = New Bitmap(width, height, If(useAlphaChannel, PixelFormat.Format32bppArgb, PixelFormat.Format24bppRgb))
        End Sub

        Public Sub FillRect(left As Integer, top As Integer, width As Integer, height As Integer, color As FS_COLOR)
            Using g = Graphics.FromImage(Image), brush As New SolidBrush(color.ToColor())
                g.FillRectangle(brush, left, top, width, height)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Image.Dispose()
        End Sub
    End Class
End Namespace
