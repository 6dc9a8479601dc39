Imports Patagames.Pdf
Imports Patagames.Pdf.Net
Imports Patagames.Pdf.Enums
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports PdfSharp.Drawing

Namespace Util
Public Module PdfUtil
    ''' <summary>
    ''' Activates PDFium rendering
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ActivatePdfium()
        ' Must run before any Render call.
        PdfCommon.Initialize(My.Resources.PdfiumLicence)
    End Sub

    ''' <summary>
    ''' Renders the PDF page into the size
    ''' that resembles the original size points-wise 
    ''' (eg 72 pt should be 96 px)
    ''' </summary>
    ''' <param name="page"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Render(page As PdfPage) As Bitmap
        ' Converts points at 72 per inch to pixels at 96 per inch. An A4 page of 595 x 842 pt
        ' gives 793 x 1123 px.
        Dim width = page.Width / 72.0F * 96.0F
        Dim height = page.Height / 72.0F * 96.0F
        Return Render(page, CInt(width), CInt(height))
    End Function

    ''' <summary>
    ''' Renders the PDF page into the size
    ''' while preserving aspect ratio
    ''' </summary>
    ''' <param name="page"></param>
    ''' <param name="size"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Render(page As PdfPage, size As Long) As Bitmap
        Dim normalSize As New Size(CInt(page.Width), CInt(page.Height))
        ' size is a target pixel area, so the scale is the square root of that area over the page
        ' area. A 600 x 800 pt page with size 120000 gives a ratio of 0.5 and renders at 300 x
        ' 400.
        Dim ratio = size / (normalSize.Width * normalSize.Height)
        ratio = Math.Sqrt(ratio)
        normalSize.Width *= ratio
        normalSize.Height *= ratio
        Return Render(page, normalSize)
    End Function

    ''' <summary>
    ''' Renders the PDF page into the size
    ''' </summary>
    ''' <param name="page"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Render(page As PdfPage, size As Size) As Bitmap
        Return Render(page, size.Width, size.Height)
    End Function

    ''' <summary>
    ''' Renders the PDF page
    ''' </summary>
    ''' <param name="page"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Render(page As PdfPage, width As Integer, height As Integer) As Bitmap
        Using pdfBitmap As New PdfBitmap(width, height, True)
            ' Filled white first so parts the page does not paint come out white rather than
            ' transparent.
            pdfBitmap.FillRect(0, 0, width, height, FS_COLOR.White)
            page.Render(pdfBitmap, 0, 0, width, height, PageRotate.Normal, RenderFlags.FPDF_LCD_TEXT)
            ' The Bitmap is copied so it stays usable after the PdfBitmap is disposed.
            Return New Bitmap(pdfBitmap.Image)
        End Using
    End Function

    ''' <summary>
    ''' Adds image to given PDF page
    ''' Page size will be auto-set to image size
    ''' </summary>
    ''' <param name="image"></param>
    ''' <param name="page"></param>
    ''' <remarks></remarks>
    Public Sub ToPdfPage(image As Image, page As PdfSharp.Pdf.PdfPage)
        Dim memStream As New System.IO.MemoryStream()
        ' PNG keeps the pixels lossless.
        image.Save(memStream, Imaging.ImageFormat.Png)
        memStream.Position = 0
        Dim pdfImage = XImage.FromStream(memStream)
        ' Point size follows the image resolution. An image 960 px wide at 96 dpi gives a page 720
        ' pt wide.
        page.Width = pdfImage.PointWidth
        page.Height = pdfImage.PointHeight
        ' The page is resized before the XGraphics is made, so drawing uses the new size.
        Using gfx = XGraphics.FromPdfPage(page, XGraphicsUnit.Point)
            gfx.DrawImage(pdfImage, New XPoint())
        End Using
    End Sub
End Module
End Namespace
