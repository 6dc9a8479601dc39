Imports Brivorio.Extensions

Public Class BlobDetector

  Private ReadOnly _image As Bitmap

  Public Sub New(image As Bitmap)
	Me._image = image
  End Sub

  '''<summary>The brightness above which a pixel is considered not part of
  ''' a blob, between 0 (all pixels, including dark ones) and 1 (only
  ''' completely white pixels); defaults to 0.5, for total darkness.</summary>
  Public Property Threshold As Single = 0.5

  '''<summary>Whether to include neighbors that only touch diagonally when
  ''' determining a blob; defaults to true.</summary>
  Public Property IncludeDiagonalNeighbors As Boolean = True

  '''<summary>Clears all blobs for which the predicate returns true.</summary>
  Public Sub ClearBlobs(predicate As Predicate(Of Blob))
	Dim blobs = Me.GetBlobs.ToList
	Using pa = PixelArray.FromBitmap(Me._image, Drawing.Imaging.ImageLockMode.ReadWrite)
	  For Each b In blobs
		If predicate(b) Then
		  For Each pt In b
			If TypeOf pa Is IndexPixelArray Then
			  DirectCast(pa, IndexPixelArray)(pt.X, pt.Y) = 1
			ElseIf TypeOf pa Is ColorPixelArray Then
			  DirectCast(pa, ColorPixelArray)(pt.X, pt.Y) = Color.White
			End If
		  Next
		End If
	  Next
	End Using
  End Sub

  Public Iterator Function GetBlobs() As IEnumerable(Of Blob)
	Dim tracker(Me._image.Height - 1, Me._image.Width - 1) As Boolean

	Dim contains = Function(point As Point) tracker(point.Y, point.X)
	Dim x As Integer = 0, y As Integer = 0

	Dim [next] = Function() As Point?
				   While x < tracker.GetLength(1)
					 While y < tracker.GetLength(0)
					   Dim p = New Point(x, y)
					   If Not contains(p) Then Return p
					   y += 1
					 End While
					 x += 1 : y = 0
				   End While
				   Return Nothing
				 End Function

	Using pa = PixelArray.FromBitmap(Me._image, Drawing.Imaging.ImageLockMode.ReadOnly)
	  Dim isBlob = Function(pt As Point) As Boolean
					 If TypeOf pa Is IndexPixelArray Then
					   Return DirectCast(pa, IndexPixelArray)(pt.X, pt.Y) = 0
					 ElseIf TypeOf pa Is ColorPixelArray Then
					   Return DirectCast(pa, ColorPixelArray)(pt.X, pt.Y).GetBrightness < Me.Threshold
					 Else
					   Throw New NotSupportedException
					 End If
				   End Function

	  Dim start As Point? = [next]()
	  Do Until start Is Nothing
		Dim current As Point = start
		Dim blob As New Blob
		Dim queue As New Queue(Of Point)
		queue.Enqueue(current)
		Do While queue.Any
		  current = queue.Dequeue
		  If contains(current) Then Continue Do
		  tracker(current.Y, current.X) = True

		  If isBlob(current) Then
			blob.Add(current)
			Dim neighbors As New List(Of Point)
			neighbors.Add(New Point(current.X + 0, current.Y - 1))
			neighbors.Add(New Point(current.X + 0, current.Y + 1))
			neighbors.Add(New Point(current.X - 1, current.Y + 0))
			neighbors.Add(New Point(current.X + 1, current.Y + 0))
			If Me.IncludeDiagonalNeighbors Then
			  neighbors.AddRange(
				New Point(current.X - 1, current.Y - 1),
				New Point(current.X - 1, current.Y + 1),
				New Point(current.X + 1, current.Y - 1),
				New Point(current.X + 1, current.Y + 1))
			End If
			For Each n In neighbors
			  If n.X < 0 OrElse n.Y < 0 OrElse
				n.X >= Me._image.Width OrElse
				n.Y >= Me._image.Height Then Continue For
			  If contains(n) Then Continue For
			  queue.Enqueue(n)
			Next
		  End If
		Loop
		If blob.Any Then Yield blob
		start = [next]()
	  Loop
	End Using
  End Function

End Class

Public Class Blob
  Inherits HashSet(Of Point)

  Public Function GetRange() As Rectangle
	Dim xMin As Integer = Integer.MaxValue
	Dim yMin As Integer = Integer.MaxValue
	Dim xMax As Integer = Integer.MinValue
	Dim yMax As Integer = Integer.MinValue
	For Each pt In Me
	  xMin = Math.Min(xMin, pt.X)
	  yMin = Math.Min(yMin, pt.Y)
	  xMax = Math.Max(xMax, pt.X)
	  yMax = Math.Max(yMax, pt.Y)
	Next
	Return New Rectangle(xMin, yMin, xMax - xMin + 1, yMax - yMin + 1)
  End Function

End Class
