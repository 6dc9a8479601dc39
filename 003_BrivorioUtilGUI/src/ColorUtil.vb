Option Explicit On
Option Strict On

Imports System.Drawing
Imports System.Reflection

Public Module ColorUtil

#Region "Constants"

	Friend Const RGBMax As Byte = 255

#End Region ' Constants

#Region "Conversion"

       <Runtime.CompilerServices.Extension()>
       Public Function ToMediaColor(source As Color) As System.Windows.Media.Color
           ' The four 8-bit channels are copied one-to-one. A known color's name is not carried
           ' over.
           Return System.Windows.Media.Color.FromArgb(source.A, source.R, source.G, source.B)
       End Function

       <Runtime.CompilerServices.Extension()>
       Public Function ToDrawingColor(source As System.Windows.Media.Color) As Color
           Return Color.FromArgb(source.A, source.R, source.G, source.B)
       End Function

#End Region ' Conversion

#Region "Math"

       Public Function AverageRGB(ParamArray colors() As Color) As Color
           Dim components(3) As Integer

           For Each c As Color In colors
               components(0) += c.R
               components(1) += c.G
               components(2) += c.B
               components(3) += c.A
           Next c

           For i As Integer = 0 To components.Length - 1
               ' An empty argument list makes Count zero and throws DivideByZeroException.
               ' Integer division truncates, so averaging 0 and 255 gives 127.
               components(i) \= colors.Count
           Next i

           Return Color.FromArgb(components(3), components(0), components(1), components(2))
       End Function

#End Region ' Math

#Region "Inversion"

       ''' <summary>
       ''' Inverts the specified color. Ex. White => Black
       ''' </summary>
       Public Function Invert(source As Color, Optional rgbOnly As Boolean = False) As Color
           Dim invertByte As Func(Of Byte, Byte) = Function(c As Byte) CByte(RGBMax - c)

           If rgbOnly Then
               Return ColorUtil.ForEachRGB(source, invertByte)
           Else
               Return ColorUtil.ForEachARGB(source, invertByte)
           End If
       End Function

       ''' <summary>
       ''' Inverts the specified color, using "wrapping" to maintain some semblance of "closeness" to the original color. Ex. White => Gray
       ''' </summary>
       Public Function Invert2(source As Color, Optional rgbOnly As Boolean = False) As Color
           ' This adds 127 and wraps at 256, so 0 becomes 127 and 255 becomes 126. The value
           ' always fits in a Byte.
           Dim invert2Byte As Func(Of Byte, Byte) = Function(c As Byte) CByte((c + RGBMax \ 2) Mod (RGBMax + 1))

           If rgbOnly Then
               Return ColorUtil.ForEachRGB(source, invert2Byte)
           Else
               Return ColorUtil.ForEachARGB(source, invert2Byte)
           End If
       End Function

       ''' <summary>
       ''' Returns black if the color is light, white if it's dark; designed for foreground color selection
       ''' </summary>
       Public Function MaxContrast(source As Color, Optional rgbOnly As Boolean = False) As Color
           ' RGBMax / 2 is floating-point 127.5, so 128 and above map to 0 and 127 and below map
           ' to 255. Each channel is judged on its own, not by IsLight.
           Dim maxContrastByte As Func(Of Byte, Byte) = Function(c As Byte) If(c >= RGBMax / 2, CByte(0), CByte(RGBMax))

           If rgbOnly Then
               Return ColorUtil.ForEachRGB(source, maxContrastByte)
           Else
               Return ColorUtil.ForEachARGB(source, maxContrastByte)
           End If
       End Function

#End Region ' Inversion

#Region "For Each"

       ''' <summary>
       ''' Returns a new Color instance with an ARGB value that is the result of having passed each value in the ARGB value of the source color to the specified func. 
       ''' </summary>
       Public Function ForEachARGB(source As Color, func As Func(Of Byte, Byte)) As Color
           ' The func sees alpha before red, green and blue, and the alpha it returns replaces
           ' the alpha of the RGB result.
           Return Color.FromArgb(func(source.A), ForEachRGB(source, func))
       End Function

       ''' <summary>
       ''' Returns a new Color instance with an RGB value that is the result of having passed each value in the RGB value of the source color to the specified func. The intended alpha value is preserved without calling the given func.
       ''' </summary>
       Public Function ForEachRGB(source As Color, func As Func(Of Byte, Byte)) As Color
           Dim r As Byte = func(source.R),
               g As Byte = func(source.G),
               b As Byte = func(source.B)
           Return Color.FromArgb(source.A, r, g, b)
       End Function

#End Region ' For Each

#Region "Light/Dark"

       ''' <summary>
       ''' <para>Returns whether or not the specified color is "light". Whether or not a color is "light" is somewhat subjective. By this function, any color whose component colors ("red" + "green" + "blue") is more than "half" of the theoretical maximum (765:  255 + 255 + 255) is "light".</para>
       ''' <para>Alpha is not taken into account.</para>
       ''' </summary>
       Public Function IsLight(source As Color) As Boolean
           ' Widening R to Integer makes the sum use Integer arithmetic, so it can reach 765
           ' without overflowing Byte. The threshold is 382.5, so a sum of 383 or more is light.
           Return (CInt(source.R) + source.G + source.B) > (255 / 2 * 3)
       End Function

       ''' <summary>
       ''' Returns the opposite of IsLight.
       ''' </summary>
       Public Function IsDark(source As Color) As Boolean
           Return Not IsLight(source)
       End Function

#End Region ' Light/Dark

#Region "Transparency"

       ''' <summary>
       ''' Returns one Color as overlayed on the specified background, from the classic compositing algebra: http://www.w3.org/TR/1998/REC-smil-animation-19980807/compositingModes.gif
       ''' </summary>
       Public Function Over(source As Color, other As Color) As Color
           ' The result never exceeds 255, since source.A + other.A * (1 - source.A / 255) is at
           ' most 255. For example, alpha 128 over an opaque color gives 128 + 255 * 127/255 =
           ' 255.
           Dim newAlpha As Byte = CByte(Math.Round(source.A + (other.A * (1 - (source.A / RGBMax))))),
               newRed, newGreen, newBlue As Byte

           ' Alpha is zero only when both inputs have zero alpha. Zeroing the channels keeps the
           ' division below from dividing by zero.
           If newAlpha = 0 Then
               newRed = 0
               newGreen = 0
               newBlue = 0
           Else
               ' Channels are weighted by their alpha and then divided by the combined alpha, so
               ' the result is not premultiplied.
               newRed = CByte(Math.Round(((CInt(source.R) * source.A) + (CInt(other.R) * other.A * (1 - (source.A / RGBMax)))) / newAlpha))
               newGreen = CByte(Math.Round(((CInt(source.G) * source.A) + (CInt(other.G) * other.A * (1 - (source.A / RGBMax)))) / newAlpha))
               newBlue = CByte(Math.Round(((CInt(source.B) * source.A) + (CInt(other.B) * other.A * (1 - (source.A / RGBMax)))) / newAlpha))
           End If

           Return Color.FromArgb(newAlpha, newRed, newGreen, newBlue)
       End Function

       ''' <summary>
       ''' Returns the specified color, with a full (255) alpha value. Ex. Color.Maroon -> Color.FromArgb(255, Color.Maroon)
       ''' </summary>
       Public Function Opaque(source As Color) As Color
           ' The source's RGB is kept and only alpha is replaced.
           Return Color.FromArgb(RGBMax, source)
       End Function

       ''' <summary>
       ''' Returns whether the specified color is completely transparent (0 alpha). Returns the analogous result as Color.FromArgb(0).
       ''' </summary>
       Public Function IsTransparent(source As Color) As Boolean
           Return (source.A = 0)
       End Function

       Public Function IsOpaque(source As Color) As Boolean
           ' Only an alpha of exactly 255 counts as opaque.
           Return (source.A = RGBMax)
       End Function

#End Region ' Transparency

#Region "Name"

       ''' <summary>
       ''' Returns the name of the color if it is one of the standard or known colors; null otherwise. If the color is transparent, that name is assumed to be "Transparent". All alpha values of 0 are treated as if the color "Transparent". If you want to match a transparent color of a specific RGB value, you need to check it manually.
       ''' </summary>
       Public Function GetName(source As Color) As String
           ' Enum values from Transparent to YellowGreen are tried in order, and the first name
           ' whose value matches wins. Any color with zero alpha matches Transparent first.
           For standardColor As KnownColor = KnownColor.Transparent To KnownColor.YellowGreen
               Dim c As Color = Color.FromKnownColor(standardColor)
               If IsEquivalent(source, c) Then
                   Return standardColor.ToString()
               End If
           Next standardColor

           For Each prop In GetType(Color).GetProperties(BindingFlags.Static)
               If prop.PropertyType IsNot GetType(Color) Then
                   Dim c As Color = CType(prop.GetValue(Nothing), Color)
                   If IsEquivalent(source, c) Then
                       Return prop.Name
                   End If
               End If
           Next

           Return Nothing
       End Function

       ''' <summary>
       ''' Returns whether the given colors are visually equivalent
       ''' </summary>
       Public Function IsEquivalent(source As Color, other As Color) As Boolean
           ' Only the four ARGB bytes are compared, so a known color and an equal FromArgb color
           ' match even though their names differ.
           If source.A <> other.A Then
               ' One is more transparent than the other
               Return False
           ElseIf source.A = 0 Then
               ' Neither can be seen; both are visually equivalent
               Return True
           ElseIf source.R <> other.R Then
               Return False
           ElseIf source.G <> other.G Then
               Return False
           ElseIf source.B <> other.B Then
               Return False
           Else
               Return True
           End If
       End Function

#End Region ' Name

   End Module
