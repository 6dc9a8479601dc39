' Sends label images to one of three destinations chosen by the printer name given at
' construction: an on-screen preview window, the POS printer, or a named system printer driven
' through a PrintDocument. The constructors resolve that name from configuration and set up only
' the state the chosen destination needs. PrintLabel dispatches on the same name. For a system
' printer it stores an enumerator over the images, advances it once, and runs PrintDocument.Print
' on a worker task. The PrintPage handler then draws the current image and advances the enumerator
' to decide whether another page follows.
Imports System.Drawing.Printing
Imports System.Threading.Tasks
Imports Brivorio.Configuration
Imports Brivorio.Logging
Imports Brivorio.Util

Namespace Hardware
Public Class LabelPrinter

    'printer can either be a Label Printer or a pos printer depending on config mode

    Public Const OnScreenPrinter As String = "\,ONSCREEN"
    ''' <summary>
    ''' Any name other than these two constants is treated as a system printer name.
    ''' </summary>
    Public Const PosPrinter As String = "\,POSPRINTER"
    Private ReadOnly _printerName As String
    ''' <summary>
    ''' WithEvents wires PrintImage to PrintPage. It stays Nothing for the on-screen and POS
    ''' destinations, so ShowPrintDialog needs a real printer name.
    ''' </summary>
    Private WithEvents PrintDoc As PrintDocument

    Private scale As Integer

    Public Sub New()
        Me.New(Config.Hardware.LabelPrinterName.Value)
    End Sub

    Public Sub New(etiquetteID As Integer)
        Me.New(GetPrinterName(etiquetteID))
    End Sub

    Private Shared Function GetPrinterName(etiquetteID As Integer) As String
        ' An ID with no entry in the per-ID map falls back to the single default printer name.
        If (Config.Hardware.LabelPrinterNames.Value.ContainsKey(etiquetteID)) Then
            Return Config.Hardware.LabelPrinterNames.Value(etiquetteID)
        Else
            Return Config.Hardware.LabelPrinterName.Value
        End If
    End Function

    Public Sub New(printerName As String)
        Me._printerName = printerName
        Select Case _printerName
            Case OnScreenPrinter
            Case PosPrinter
                ' The POS destination fails at construction rather than at print time when its
                ' hardware is not loaded.
                If (Not Hardware.IsHardwareLoaded(HW.PosPrinter)) Then
                    Throw New Exception("PosPrinter is not loaded")
                End If
            Case Else
                PrintDoc = New PrintDocument()
                PrintDoc.PrinterSettings.PrinterName = printerName
                PrintDoc.PrinterSettings.Copies = 1
                ' StandardPrintController prints without the progress dialog that PrintDocument
                ' shows by default.
                PrintDoc.PrintController = New StandardPrintController()
        End Select
    End Sub

    Private labelImagesEnumerator As IEnumerator(Of Image)
    ''' <summary>
    ''' This runs once per page. PrintLabel has already called MoveNext once, so Current is the
    ''' first image when the first page is drawn.
    ''' </summary>
    Private Sub PrintImage(sender As Object, e As PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim img = labelImagesEnumerator.Current

        Log.Debug(String.Format("Page bounds: {0}", e.PageBounds))
        Dim bounds As Rectangle = e.PageBounds

        Dim newSize = img.Size
        ' This scales to the page width, keeping the aspect ratio. For example, a 400x200 image on
        ' 800x300 bounds gives a height of 200*800/400 = 400, which is taller than 300, so the
        ' next branch applies.
        newSize.Height = (newSize.Height * bounds.Width) / newSize.Width
        newSize.Width = bounds.Width
        If newSize.Height > bounds.Height Then
            newSize = img.Size
            ' In the same example, it refits to the page height: 400*300/200 = 600 wide and 300
            ' high. The division result is converted back to an integer.
            newSize.Width = (newSize.Width * bounds.Height) / newSize.Height
            newSize.Height = bounds.Height
        End If

        ' The image is drawn at the page's top-left corner, not centered.
        e.Graphics.DrawImage(img, New Rectangle(bounds.Location, newSize))
        ' When MoveNext returns False, the job ends after this page.
        e.HasMorePages = labelImagesEnumerator.MoveNext
    End Sub

    Dim printSettingsDialog As New PrintDialog
    Public Function ShowPrintDialog() As DialogResult
        ' Settings are copied back only on OK, so cancelling leaves the printer settings
        ' unchanged.
        printSettingsDialog.PrinterSettings = PrintDoc.PrinterSettings
        Dim result = printSettingsDialog.ShowDialog()

        If result = DialogResult.OK Then
            PrintDoc.PrinterSettings = printSettingsDialog.PrinterSettings
        End If

        Return result
    End Function

    ''' <summary>
    ''' Each image gets its own non-modal window. Zoom plus all four anchors keep the aspect ratio
    ''' when the window is resized, and a click copies the image to the clipboard.
    ''' </summary>
    Private Shared Sub ShowImage(image As Image)
        Dim frm As New Form
        Dim frmImage = New PictureBox
        frmImage.Image = image
        frmImage.Size = image.Size
        frm.Controls.Add(frmImage)
        frm.ClientSize = frmImage.Size
        frmImage.SizeMode = PictureBoxSizeMode.Zoom
        frmImage.Anchor = AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        AddHandler frmImage.Click, Sub() Clipboard.SetImage(image)
        frm.Show()
    End Sub

    ''' <summary>
    ''' The on-screen and POS branches finish before the returned task completes. With an empty
    ''' sequence, the first MoveNext fails and nothing is sent to the system printer.
    ''' </summary>
    Public Async Function PrintLabel(images As IEnumerable(Of Image), scale As Integer) As Task
        Select Case _printerName
            Case OnScreenPrinter
                images.ForEach(AddressOf LabelPrinter.ShowImage)
            Case PosPrinter
                For Each image In images
                    ' Every image is followed by a feed and paper cut, so each label comes out
                    ' separately.
                    Hardware.PosPrinter.PrintImage(image)
                    Hardware.PosPrinter.FeedAndPaperCut()
                Next
            Case Else
                Me.labelImagesEnumerator = images.GetEnumerator
                Me.scale = scale
                If (Me.labelImagesEnumerator.MoveNext()) Then
                    Await Task.Run(AddressOf Me.PrintDoc.Print)
                End If
        End Select
    End Function

End Class
End Namespace
