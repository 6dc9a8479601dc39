Imports Brivorio.Database

''' <summary>
''' An icon per application, drawn from its ID: a colored tile with the first letters of its name.
''' </summary>
Public Class ApplicationIcons

    ''' <summary>Adds each application's image to the list, keyed by the application ID.</summary>
    Public Sub ToImageList(imageList As ImageList)
        ' Each image is drawn at the list's own ImageSize, so it fills the list's slots without
        ' scaling. Keying the image by the application ID lets list and tree views pick the icon
        ' by that ID.
        For Each app In Application.Values
            imageList.Images.Add(app.ID, Draw(app, imageList.ImageSize))
        Next
    End Sub

    Public Shared Function GetIcon(app As Application) As Icon
        ' Draws a 32×32 tile and wraps its HICON as an Icon. The bitmap itself is disposed once
        ' the handle has been taken from it.
        Using bitmap = Draw(app, New Size(32, 32))
            Return Icon.FromHandle(bitmap.GetHicon())
        End Using
    End Function

    Private Shared Function Draw(app As Application, size As Size) As Bitmap
        ' The same ID always gives the same hue. The character codes are summed, multiplied by 47,
        ' then reduced mod 360. For example, "AB" gives 65 + 66 = 131, then 131 × 47 = 6157, then
        ' 6157 mod 360 = 37.
        Dim hue = app.ID.Sum(Function(c) AscW(c)) * 47 Mod 360
        Dim bitmap As New Bitmap(size.Width, size.Height)
        Using g = Graphics.FromImage(bitmap), back As New SolidBrush(ColorFromHue(hue)),
              font As New Font(FontFamily.GenericSansSerif, size.Height / 3.0F, FontStyle.Bold, GraphicsUnit.Pixel)
            g.Clear(Color.Transparent)
            g.FillRectangle(back, 0, 0, size.Width, size.Height)
            ' Splits the name on spaces and apostrophes, keeps the words that start with a
            ' capital, and joins the first letters of the first two. "Boucherie de l'Est" gives
            ' "BE". A name with no capitalised word gives an empty string, which leaves a plain
            ' tile.
            Dim initials = String.Concat(app.Nom.Split({" "c, "'"c}, StringSplitOptions.RemoveEmptyEntries).Where(Function(w) Char.IsUpper(w(0))).Take(2).Select(Function(w) w(0)))
            Dim format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            g.DrawString(initials, font, Brushes.White, New RectangleF(0, 0, size.Width, size.Height), format)
        End Using
        Return bitmap
    End Function

    Private Shared Function ColorFromHue(hue As Integer) As Color
        ' Piecewise hue-to-RGB with the strongest channel fixed at 160. For hue 37: 37/60 ≈ 0.617,
        ' |0.617 − 1| ≈ 0.383, and 160 × 0.617 ≈ 99. Case 0 then gives (160, 99, 0).
        Dim x = CInt(160 * (1 - Math.Abs((hue / 60.0) Mod 2 - 1)))
        Select Case hue \ 60
            Case 0 : Return Color.FromArgb(160, x, 0)
            Case 1 : Return Color.FromArgb(x, 160, 0)
            Case 2 : Return Color.FromArgb(0, 160, x)
            Case 3 : Return Color.FromArgb(0, x, 160)
            Case 4 : Return Color.FromArgb(x, 0, 160)
            Case Else : Return Color.FromArgb(160, 0, x)
        End Select
    End Function
End Class
