' Finds the bright page region in a bitmap from the average brightness of whole rows and columns.
' GetPageArea locks the pixels read-only into the shared pixels field. It then finds each of the
' four edges by a binary search that runs from the image edge toward the centre, and returns
' Nothing if any edge is not found. The pixels field is valid only while GetPageArea runs, and
' GetBorder and GetLineBrightness rely on it.
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Public Class PageDetector

    ''' <summary>
    ''' Average Color.GetBrightness (0 to 1) above which a line counts as page.
    ''' </summary>
    Private Const Threshold As Single = 0.3

    Private image As Bitmap
    Private pixels As ColorPixelArray

    Public Sub New(image As Bitmap)
        Me.image = image
    End Sub

    Public Function GetPageArea() As Rectangle?
        ' The field must be set before the edge helpers run; Using unlocks the bitmap on every
        ' return path.
        pixels = GUI.ColorPixelArray.FromBitmap(image, ImageLockMode.ReadOnly)
        Using pixels
            Dim minX = GetMinX()
            If Not minX.HasValue Then Return Nothing
            Dim minY = GetMinY()
            If Not minY.HasValue Then Return Nothing
            Dim maxX = GetMaxX()
            If Not maxX.HasValue Then Return Nothing
            Dim maxY = GetMaxY()
            If Not maxY.HasValue Then Return Nothing
            ' The max edges are inclusive, hence +1; minX 10 and maxX 89 give width 80.
            Return New Rectangle(minX.Value, minY.Value, maxX.Value - minX.Value + 1, maxY.Value - minY.Value + 1)
        End Using
    End Function

    ''' <summary>
    ''' Binary search between an outer line (from) and an inner line (to), assuming lines go from
    ''' dark to bright once along the way; it returns the first bright line. It works in either
    ''' direction because from may be larger than to.
    ''' </summary>
    Private Function GetBorder(from As Integer, [to] As Integer, orientation As Orientation) As Integer?
        ' Once the two ends are adjacent, the inner end is taken as the border.
        If Math.Abs(from - [to]) <= 1 Then Return [to]
        If GetLineBrightness(from, orientation) > Threshold Then Return from
        ' If even the centre line is dark, there is no page along this axis.
        If GetLineBrightness([to], orientation) <= Threshold Then Return Nothing
        ' E.g. from 0 to 50 gives mid 25; a bright mid narrows to 0..25, a dark one to 25..50.
        Dim mid = (from + [to]) \ 2
        If GetLineBrightness(mid, orientation) > Threshold Then
            Return GetBorder(from, mid, orientation)
        Else
            Return GetBorder(mid, [to], orientation)
        End If
    End Function

    ''' <summary>
    ''' Horizontal averages row y=line across the width, Vertical averages column x=line down the
    ''' height; the result is in 0..1.
    ''' </summary>
    Private Function GetLineBrightness(line As Integer, orientation As Orientation) As Single
        Dim brightess As Single = 0

        Select Case orientation
            Case Windows.Forms.Orientation.Horizontal
                For x As Integer = 0 To image.Width - 1
                    brightess += pixels(x, line).GetBrightness()
                Next
                brightess /= image.Width
            Case Windows.Forms.Orientation.Vertical
                For y As Integer = 0 To image.Height - 1
                    brightess += pixels(line, y).GetBrightness()
                Next
                brightess /= image.Height
        End Select

        Return brightess
    End Function

    Private Function GetMinX() As Integer?
        ' CInt rounds halves to even, so a width of 101 gives a centre of 50.
        Return GetBorder(0, CInt(image.Width / 2), Orientation.Vertical)
    End Function

    Private Function GetMinY() As Integer?
        Return GetBorder(0, CInt(image.Height / 2), Orientation.Horizontal)
    End Function

    Private Function GetMaxX() As Integer?
        ' Searches from the last column inward to the centre column.
        Return GetBorder(image.Width - 1, CInt(image.Width / 2), Orientation.Vertical)
    End Function

    Private Function GetMaxY() As Integer?
        Return GetBorder(image.Height - 1, CInt(image.Height / 2), Orientation.Horizontal)
    End Function

End Class
