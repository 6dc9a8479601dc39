Public Module BitmapUtil

  Public Function Clone(source As Bitmap, rectangle As Rectangle) As Bitmap
	Return source.Clone(rectangle, source.PixelFormat)
  End Function

  '''<summary>Converts a Bitmap to black and white.</summary>
  '''<param name="brightnessThreshold">The brightness threshold above which a pixel should be rendered white, from 0 (all white) to 1 (all black); defaults to 0.5.</param>
  Public Function ToBlackAndWhite(image As Bitmap, Optional brightnessThreshold As Single = 0.5) As Bitmap
	Using cpa = ColorPixelArray.FromBitmap(image, Drawing.Imaging.ImageLockMode.[ReadOnly])
	  Dim result = New Bitmap(image.Width, image.Height, Drawing.Imaging.PixelFormat.Format1bppIndexed)
	  Using rpa = IndexPixelArray.FromBitmap(result, Drawing.Imaging.ImageLockMode.WriteOnly)
		For x As Integer = 0 To image.Width - 1
		  For y As Integer = 0 To image.Height - 1
			' In the 1bpp palette, index 1 is white and 0 is black, so brightness at or above the
			' threshold turns white.
			rpa(x, y) = If(cpa(x, y).GetBrightness >= brightnessThreshold, 1, 0)
		  Next
		Next
	  End Using
	  Return result
	End Using
  End Function

  '''<summary>Converts a Bitmap to grayscale.</summary>
  '''<param name="threshold">A brightness threshold that shifts the resultant image brightness.</param>
  '''<param name="contrast">How aggressively brightness tiers should be separated; defaults to 1 (no contrast change).</param>
  Public Function ToGrayScale(image As Bitmap, Optional threshold As Single = 0.5, Optional contrast As Double = 1) As Bitmap
	Const range As Single = 1
	' The threshold shifts brightness before clamping. With a threshold of 0.7, anything at or
	' below 0.2 becomes black.
	Dim rescale = Function(x As Single)
					 Dim v = contrast
					 x -= threshold - range / 2
					 If x < 0 Then Return 0
					 If x > 1 Then Return 1
					 ' This maps the value to -1..1 so contrast bends both halves around mid-gray.
					 ' With contrast 2, 0.75 becomes 0.875 and 0.25 becomes 0.125. With contrast
					 ' 1, values are unchanged.
					 x = 2 * x - 1
					 Dim y = (1 - Math.Abs(x)) ^ v
					 Return (1 + Math.Sign(x) * (1 - y)) / 2
				   End Function
	Using cpa = ColorPixelArray.FromBitmap(image, Drawing.Imaging.ImageLockMode.[ReadOnly])
	  Dim result = New Bitmap(image.Width, image.Height, image.PixelFormat)
	  Using rpa = ColorPixelArray.FromBitmap(result, Drawing.Imaging.ImageLockMode.WriteOnly)
		For x As Integer = 0 To image.Width - 1
		  For y As Integer = 0 To image.Height - 1
			Dim b = cpa(x, y).GetBrightness
			Dim l = CInt(rescale(b) * 255)
			rpa(x, y) = Color.FromArgb(l, l, l)
		  Next
		Next
	  End Using
	  Return result
	End Using
  End Function

  Public Sub ForEachPixel(image As Bitmap, action As Action(Of Integer, Integer, Color))
	Using pa = ColorPixelArray.FromBitmap(image, Drawing.Imaging.ImageLockMode.ReadOnly)
	  For y As Integer = 0 To image.Height - 1
		For x As Integer = 0 To image.Width - 1
		  action(x, y, pa(x, y))
		Next
	  Next
	End Using
  End Sub

  ''' <summary>
  ''' This writes each returned color back into the image in place.
  ''' </summary>
  Public Sub ForEachPixel(image As Bitmap, action As Func(Of Integer, Integer, Color, Color))
	Using pa = ColorPixelArray.FromBitmap(image, Drawing.Imaging.ImageLockMode.ReadWrite)
	  For y As Integer = 0 To image.Height - 1
		For x As Integer = 0 To image.Width - 1
		  pa(x, y) = action(x, y, pa(x, y))
		Next
	  Next
	End Using
  End Sub

  '''<summary>Rotates an image by a (90°) number of times.</summary>
  Public Sub Rotate(source As Image, rotation As Integer)
	' A multiple of 4 leaves the image as is. A negative count gives a negative remainder, so
	' nothing rotates.
	Select Case rotation Mod 4
	  Case 1 : source.RotateFlip(RotateFlipType.Rotate90FlipNone)
	  Case 2 : source.RotateFlip(RotateFlipType.Rotate180FlipNone)
	  Case 3 : source.RotateFlip(RotateFlipType.Rotate270FlipNone)
	End Select
  End Sub

End Module
