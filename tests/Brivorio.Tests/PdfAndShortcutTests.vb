Imports System.Drawing
Imports Brivorio.Configuration
Imports Brivorio.Util

''' <summary> The PDF helpers (image to PDF page, PDF page to image) and the launcher shortcut. </summary>
Public Class PdfAndShortcutTests

    <Fact>
    Public Sub ImageToPdfPageAndBackToImage()
        Dim file = Path.GetTempFileName(), points As Double
        ' A 192 by 96 red bitmap, twice as wide as it is high.
        Using image As New Bitmap(192, 96), g = Graphics.FromImage(image)
            g.Clear(Color.Red)
            Using document As New PdfSharp.Pdf.PdfDocument()
                Dim pdfPage = document.AddPage()
                ' ToPdfPage sizes the page from the image; its width in points is kept for the
                ' checks after reloading.
                PdfUtil.ToPdfPage(image, pdfPage)
                points = pdfPage.Width.Point
                document.Save(file)
            End Using
        End Using

        ' Pdfium is activated before any document is loaded.
        PdfUtil.ActivatePdfium()
        Dim page = Patagames.Pdf.Net.PdfDocument.Load(file).Pages(0)
        ' A precision of 0 allows the width to differ by rounding.
        Assert.Equal(points, page.Width, 0)
        Using rendered = PdfUtil.Render(page)
            ' Rendering at 96 dpi gives points / 72 * 96 pixels across and half that down,
            ' matching the 2:1 image; a 144-point page renders as 192 by 96.
            Assert.Equal(New Size(CInt(points / 72 * 96), CInt(points / 144 * 96)), rendered.Size)
            ' (96, 48) is the centre of a 192 by 96 render, so the fill must have kept its colour
            ' there.
            Assert.Equal(Color.Red.ToArgb(), rendered.GetPixel(96, 48).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ShortcutPointsAtTheLauncher()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        ' Saved and restored in Finally, since Config is shared by the other tests.
        Dim installDir = Config.InstallDirectory.Value
        Try
            Config.InstallDirectory.Value = dir
            LauncherUtil.CreateShortcut(dir)
        Finally
            Config.InstallDirectory.Value = installDir
        End Try
        Dim lines = File.ReadAllLines(Path.Combine(dir, "Lanceur.lnk"))
        ' The .lnk is read as lines of key=value text, and the target path is built with a
        ' backslash.
        Dim target = Path.Combine(dir, "Lanceur\Lanceur.exe")
        Assert.Contains("TargetPath=" & target, lines)
        Assert.Contains("IconLocation=" & target, lines)
        Assert.Contains("Description=Lanceur Brivorio", lines)
    End Sub
End Class
