Imports System.IO

Public Module WPFUtil

    ''' <summary>
    ''' Creates a source image from the specified image.
    ''' </summary>
    <Runtime.CompilerServices.Extension()>
    Public Function ToSource(source As Image) As System.Windows.Media.ImageSource
        ' PNG keeps the alpha channel. Properties must be set between BeginInit and EndInit.
        Dim bitmap As New System.Windows.Media.Imaging.BitmapImage
        bitmap.BeginInit()
        ' The stream is left open because the image reads from it.
        Dim memoryStream As New MemoryStream()
        source.Save(memoryStream, Imaging.ImageFormat.Png)
        ' Rewind, or the image would be read from the end of the stream.
        memoryStream.Seek(0, SeekOrigin.Begin)
        bitmap.StreamSource = memoryStream
        bitmap.EndInit()
        Return bitmap
    End Function

    ''' <summary>
    ''' Creates an image from the specified FrameworkElement.
    ''' </summary>
    ''' <param name="scale">The scale to which the image should be rendered.</param>
    Public Function ToImage(source As System.Windows.FrameworkElement, Optional scale As Integer = 1) As Image
        ' Width is NaN when the element sizes itself, so the laid-out size is used instead.
        ' Fractions are rounded.
        Dim width As Integer = If(Double.IsNaN(source.Width), source.ActualWidth, source.Width)
        Dim height As Integer = If(Double.IsNaN(source.Height), source.ActualHeight, source.Height)
        ' Measuring and arranging lays the element out even when it is not shown, so it renders at
        ' this size.
        source.Measure(New System.Windows.Size(width, height))
        source.Arrange(New System.Windows.Rect(New System.Windows.Size(width, height)))
        source.UpdateLayout()

        ' Scale multiplies both pixel size and DPI. For example, 200×100 at scale 2 gives 400×200
        ' pixels at 192 DPI, the same size in device-independent units.
        Dim renderTarget As New System.Windows.Media.Imaging.RenderTargetBitmap(width * scale, height * scale, 96 * scale, 96 * scale, System.Windows.Media.PixelFormats.Pbgra32)
        Dim visual As New System.Windows.Media.DrawingVisual

        ' Draw a white background, otherwise PNG images won't have defined white areas.
        Dim whiteContext = visual.RenderOpen()
        ' renderTarget.Width is in device-independent units, so this covers the whole bitmap at
        ' any scale.
        whiteContext.DrawRectangle(System.Windows.Media.Brushes.White, Nothing, New System.Windows.Rect(0, 0, renderTarget.Width, renderTarget.Height))
        whiteContext.Close()

        ' The white layer is rendered first so the element draws over it.
        renderTarget.Render(visual)
        renderTarget.Render(source)

        Dim bitmapEncoder As New System.Windows.Media.Imaging.BmpBitmapEncoder()
        bitmapEncoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(renderTarget))
        Dim memoryStream As New MemoryStream
        bitmapEncoder.Save(memoryStream)
        memoryStream.Seek(0, SeekOrigin.Begin)

        ' GDI+ needs the stream kept open for the image's lifetime, so it is not disposed.
        Return Image.FromStream(memoryStream)
    End Function

    ''' <summary>
    ''' Gets the factor to convert logical pixels to physical pixels.
    ''' </summary>
    Public ReadOnly Property DIPToPixels As SizeF
        Get
            Using label As New Label(), graphics As Graphics = label.CreateGraphics()
                ' At 144 DPI this gives 1.5.
                Return New SizeF(graphics.DpiX / 96, graphics.DpiY / 96)
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Gets the factor to convert physical pixels to logical pixels.
    ''' </summary>
    Public ReadOnly Property PixelsToDIP As SizeF
        Get
            Using label As New Label(), graphics As Graphics = label.CreateGraphics()
                ' At 144 DPI this gives about 0.667.
                Return New SizeF(96 / graphics.DpiX, 96 / graphics.DpiY)
            End Using
        End Get
    End Property

End Module
