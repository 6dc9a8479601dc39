' Turns a product number into a barcode image with its digits printed underneath, shown inside a
' WPF label component. Setting Barcode, Rotation or AlignToPixels, or a size change, runs
' RefreshBarcode. RefreshBarcode builds a bitmap at the control's current size, shows it through
' BarcodeImage and keeps the bitmap in BarcodeImage.Tag. Twelve-digit numbers are drawn pixel by
' pixel from the UPC-A pattern tables, and other numbers are encoded with BarcodeLib and given a
' text caption. At print time Overlay rebuilds the bitmap at the print scale and draws it onto the
' page image. The EtiquetteInfo setter loads the number, optionally with a price, from the product
' database, and ToXml and FromXml store the settings but not the number.
Imports System.Drawing
Imports System.Windows

Namespace Etiquette
Partial Public Class BarcodeComponent : Implements IEtiquetteComponent

    Private _Barcode As String
    Private _Rotation As Integer = 0
    Public Property Barcode As String
        Get
            Return _Barcode
        End Get
        Set(ByVal value As String)
            _Barcode = value
            RefreshBarcode()
        End Set
    End Property
    ''' <summary>
    ''' Rotation is passed unchanged to BitmapUtil.Rotate, and odd values swap the width and height
    ''' used for generation, so odd and even values give different footprints.
    ''' </summary>
    Public Property Rotation As Integer
        Get
            Return _Rotation
        End Get
        Set(ByVal value As Integer)
            _Rotation = value
            RefreshBarcode()
        End Set
    End Property
    ''' <summary>
    ''' AlignToPixels has no backing field: it reads as true exactly when BarcodeImage is centred
    ''' horizontally, so whatever sets that alignment also sets this flag.
    ''' </summary>
    Public Property AlignToPixels As Boolean
        Get
            Return BarcodeImage.HorizontalAlignment = Windows.HorizontalAlignment.Center
        End Get
        Set(ByVal value As Boolean)
            BarcodeImage.HorizontalAlignment = If(value, Windows.HorizontalAlignment.Center, Windows.HorizontalAlignment.Stretch)
            BarcodeImage.VerticalAlignment = If(value, Windows.VerticalAlignment.Center, Windows.VerticalAlignment.Stretch)
            RefreshBarcode()
        End Set
    End Property
    ''' <summary>
    ''' RefreshBarcode runs on every resize as well as from the property setters, so the bitmap is
    ''' rebuilt at the new ActualWidth and ActualHeight instead of being scaled by WPF.
    ''' </summary>
    Private Sub RefreshBarcode() Handles Me.SizeChanged
        Dim image = GenerateBarcodeWithText()
        ' The raw bitmap is kept in Tag because Overlay reads its size later to work out the print
        ' size.
        BarcodeImage.Tag = image
        BarcodeImage.Source = If(image Is Nothing, Nothing, WPFUtil.ToSource(image))
        If image IsNot Nothing Then
            ' When aligned, the element gets the bitmap's exact pixel size so it is not resampled.
            ' Otherwise NaN restores automatic sizing and the image stretches to fill the cell.
            BarcodeImage.Width = If(AlignToPixels, image.Width, Double.NaN)
            BarcodeImage.Height = If(AlignToPixels, image.Height, Double.NaN)
        End If
    End Sub

    ''' <summary> Réallignage du code-barres sur les pixels au moment de l'impression si alignement activé </summary>
    Friend Sub Overlay(image As Image, scale As Integer)
        ' This requires that RefreshBarcode has already stored a bitmap in BarcodeImage.Tag.
        ' Nothing is drawn when alignment is off.
        If AlignToPixels Then
            Using g = Graphics.FromImage(image)
                Dim page = DirectCast(Parent, EtiquetteComponentLayout).EtiquettePage
                Dim pos = BarcodeImage.TranslatePoint(New System.Windows.Point(), page)

                ' A l'alignement, le code-barres peut être floué à cause des déplacements relatifs à 96 DPI
                ' La génération à hauteur des pixels résoudra le problème, mais doit être effectuée ici
                ' car l'autre choix serait d'augmenter les dimensions de l'aperçu de la page de la hauteur des pixels cumulés

                Dim img = DirectCast(BarcodeImage.Tag, Image)
                ' The on-screen size already reflects the rotation. The swap inside
                ' GenerateBarcodeWithText turns it back to the unrotated size before drawing. For
                ' example, a 60x200 preview at scale 3 becomes a 180x600 target.
                Dim size = img.Size
                size.Width *= scale
                size.Height *= scale
                img = GenerateBarcodeWithText(Barcode, size.Width, size.Height, Rotation)
                ' The generators can return a different size (the UPC-A path rounds to whole
                ' modules, and BarcodeLib may be smaller), so the result is forced to the exact
                ' scaled size.
                If img.Size <> size Then
                    img = New Bitmap(img, size)
                End If

                ' The position is measured relative to the page in preview units and multiplied by
                ' the same scale, so the bitmap lands where it appears in the preview.
                g.DrawImage(img, CInt(pos.X * scale), CInt(pos.Y * scale))
            End Using
        End If
    End Sub

    Private Function GenerateBarcodeWithText() As Image
        ' Nothing is generated before the first layout (zero size) or while Barcode is empty.
        ' RefreshBarcode then clears the image source.
        If ActualWidth = 0 OrElse ActualHeight = 0 OrElse String.IsNullOrEmpty(Barcode) Then
            Return Nothing
        Else
            Return GenerateBarcodeWithText(Barcode, ActualWidth, ActualHeight, Rotation)
        End If
    End Function

    Private Function GenerateBarcodeWithText(code As String, width As Integer, height As Integer, rotation As Integer) As Image
        Dim result As Image

        ' Rotation différentielle
        If rotation Mod 2 = 1 Then
            Brivorio.Util.Util.Swap(width, height)
        End If

        Dim font = System.Drawing.FontFamily.GenericMonospace

        ' Exactly twelve digits take the hand-drawn UPC-A path. Every other value goes to
        ' BarCodeGenerator with a text caption.
        If code.Length = 12 And code.All(AddressOf Char.IsDigit) Then
            ' Il faut s'assurer que le code-barres rende sur UPCA
            Dim barHei = height
            ' The bitmap width is split into whole modules: 95 pattern modules plus two margins of
            ' 7 modules each. For example, width 300 gives 300 \ 109 = 2 pixels per module, with a
            ' minimum of 1.
            Dim moduleWidth = Math.Max(width \ (UPCABarcodeWidth + (UPCARight(0).Length * 2)), 1)
            Dim rightMargin = UPCARight(0).Length * moduleWidth
            ' Digit height comes from a rendered glyph one margin wide. With a 14 px margin, the
            ' glyph is CInt(14 * 1.7) = 24 px tall.
            Dim digitHei = GetCharImage("0"c, rightMargin).Height
            Dim img = New Bitmap(UPCABarcodeWidth * moduleWidth + rightMargin * 2, height)
            Dim g = Graphics.FromImage(img)

            g.Clear(Color.White)

            ' Affichage des lignes de barres UPCA
            Dim warLine = Sub(lineSet As String, ByRef x As Integer, [long] As Boolean)
                              For Each c In lineSet
                                  For j = 1 To moduleWidth
                                      For i = 0 To barHei - 1 - digitHei + If([long], digitHei \ 2, 0)
                                          img.SetPixel(x, i, If(c = "0", Color.White, Color.Black))
                                      Next
                                      x += 1
                                  Next
                              Next
                          End Sub
            ' writeConfig places a digit glyph at the bottom edge at the given x, below the bars
            ' about to be drawn.
            Dim writeConfig = Sub(digit As Char, x As Integer)
                                  g.DrawImage(GetCharImage(digit, rightMargin), New PointF(x, barHei - digitHei))
                              End Sub

            Dim cur = 0

            ' Ecriture du premier chiffre
            writeConfig(code.First, cur)
            ' The first digit sits in the left margin, so bar drawing starts one margin to the
            ' right.
            cur += rightMargin

            ' Ecriture des chiffres de gauche
            warLine(UPCABegin, cur, True)
            ' UPCALeft.Length \ 2 is 5, so this loop covers digits 0 to 5. Digit 0 is already
            ' shown in the margin, so its bars are drawn long with no caption.
            For i = 0 To UPCALeft.Length \ 2
                Dim c = code(i)
                Dim first = i = 0
                If Not first Then
                    writeConfig(c, cur)
                End If
                warLine(UPCALeft(Val(c)), cur, first)
            Next

            ' Ecriture des chiffres de droite
            warLine(UPCAMiddle, cur, True)
            ' The last digit's bars are drawn long with no caption, because it is written after
            ' the end pattern in the right margin instead.
            For i = 6 To 11
                Dim c = code(i)
                Dim last = i = 11
                If Not last Then
                    writeConfig(c, cur)
                End If
                warLine(UPCARight(Val(c)), cur, last)
            Next

            ' Ecriture du fin de code-barres
            warLine(UPCAEnd, cur, True)

            ' Ecriture du chiffre de contrôle
            writeConfig(code.Last, cur)

            g.Dispose()

            result = img
        Else
            ' The caption is sized from the encoded image. For example, a 200 px wide image with
            ' 10 characters gives CInt(20 * 1.3219…) = 26.
            Dim img = BarCodeGenerator(width, height, code)

            ' Ajout du code en-dessous du code-barres
            Dim fontSize = CInt(CInt(img.Width / code.Length) * 1.321929379740882)
            ' The size is capped at half the image height. For example, a 40 px tall image lowers
            ' 26 to 20.
            If fontSize > img.Height * 0.5 Then
                fontSize = img.Height * 0.5
                width = fontSize / 1.321929379740882
            End If
            Dim font_ = New Font(font, fontSize / 2.096354)
            Using g = Graphics.FromImage(img)
                ' The caption is centred at the bottom, and a white rectangle behind it clears the
                ' bars so the text stays readable.
                Dim textSize = g.MeasureString(code, font_)
                Dim pos As PointF
                pos.Y = img.Height - textSize.Height
                pos.X = (img.Width - textSize.Width) / 2
                g.FillRectangle(Brushes.White, CInt(pos.X), CInt(pos.Y), textSize.Width, textSize.Height)
                g.DrawString(code, font_, Brushes.Black, pos)
            End Using

            result = img
        End If

        ' The same rotation value is applied once to whichever bitmap was produced, after all
        ' drawing is done in the unrotated orientation.
        BitmapUtil.Rotate(result, rotation)

        Return result
    End Function

    Public Shared Function GetCharImage(c As Char, width As Integer) As Image
        ' The glyph is drawn on an oversized canvas (2w by 4w) and a w by 1.7w rectangle is then
        ' cut out. For example, w = 14 gives a 28x56 canvas cropped at (4, 3) to 14x24.
        Dim img = New Bitmap(width * 2, width * 4)
        Using g = Graphics.FromImage(img)
            g.Clear(Color.White)
            Dim font = System.Drawing.FontFamily.GenericMonospace
            Dim fontObj = New Font(font, (width * 1.321929379740882) / 2.096354 * 1.7)
            g.DrawString(c, fontObj, Brushes.Black, New PointF)
            Dim rectangle = New Rectangle(img.Width * 0.15, img.Height * 0.05, width, width * 1.7)
            Return BitmapUtil.Clone(img, rectangle)
        End Using
    End Function

    ''' <param name="width">Largeur du code-barres</param>
    ''' <param name="height">Hauteur du code-barres</param>
    Private Shared Function BarCodeGenerator(width As Integer, height As Integer, code As String) As Image
        Dim actuCbWid As Integer = 0
        Dim actuCbHei As Integer = 0
        Dim img As Image

        ' Branch order matters: 8 digits starting with 0 or 1 give UPC-E, 13 digits give EAN-13,
        ' fewer than 12 characters give Code 128B, an even count of more than 13 digits gives
        ' Interleaved 2 of 5 at a fixed size, and the rest give Code 128B sized by
        ' CalculOptimalSize.
        If code.Length = 8 AndAlso IsNumeric(code) And {"0"c, "1"c}.Contains(code(0)) Then
            img = BarcodeLib.Barcode.DoEncode(BarcodeLib.TYPE.UPCE, code)
        ElseIf code.Length = 13 And IsNumeric(code) Then
            img = BarcodeLib.Barcode.DoEncode(BarcodeLib.TYPE.EAN13, code)
        ElseIf code.Length < 12 Then
            img = BarcodeLib.Barcode.DoEncode(BarcodeLib.TYPE.CODE128B, code, False, width, height)
        ElseIf code.Length > 13 And IsNumeric(code) And code.Length Mod 2 = 0 Then
            img = BarcodeLib.Barcode.DoEncode(BarcodeLib.TYPE.Interleaved2of5, code, False, 282, 51)
        ElseIf code.Length >= 12 Then
            CalculOptimalSize(actuCbWid, actuCbHei, code.Length, width, height)
            img = BarcodeLib.Barcode.DoEncode(BarcodeLib.TYPE.CODE128B, code, False, actuCbWid, actuCbHei)
        Else
            Return Nothing
        End If

        ' Each axis is clamped separately, so the encoded image can only shrink to fit the box,
        ' and its aspect ratio may change. For example, a 282x51 Interleaved 2 of 5 image in a
        ' 200x80 box becomes 200x51.
        Dim size = img.Size
        size.Width = Math.Min(size.Width, width)
        size.Height = Math.Min(size.Height, height)
        If size <> img.Size Then
            img = New Bitmap(img, size)
        End If

        Return img
    End Function
    Private Shared Sub CalculOptimalSize(ByRef myOptiCbWid As Integer, ByRef myOptiCbHei As Integer, myLen As Integer, ImageWid As Integer, ImageHei As Integer)
        Dim CharNumber As Integer = myLen

        Dim CodeBarHeight As Double
        Dim CodeBarWidth As Double
        Dim NarrowWidth As Double = 0.01

        ' For example, 14 characters give (154 + 35) * 0.01 = 1.89, plus 2 * 0.25 = 2.39, and the
        ' height is max(0.3585, 0.25).
        CodeBarWidth = (11 * CharNumber + 35) * NarrowWidth
        CodeBarWidth += 2 * (Math.Max(10 * NarrowWidth, 0.25))
        CodeBarHeight = Math.Max(CodeBarWidth * 0.15, 0.25)

        myOptiCbWid = Math.Min(CInt(CodeBarWidth * 96), ImageWid)
        ' Multiplying by 96 gives 229 by 34. If that width exceeds ImageWid, the width is clamped
        ' and the full ImageHei is used instead.
        myOptiCbHei = If(CInt(CodeBarWidth * 96) <= ImageWid, CInt(CodeBarHeight * 96), ImageHei)
    End Sub

#Region "Implémentation de l'interface IEtiquetteComponent"

    Public ReadOnly Property DisplayName As String Implements IEtiquetteComponent.DisplayName ' En français
        Get
            Return _DisplayName
        End Get
    End Property
    Public ReadOnly Property AllowAutoSize As Boolean Implements IEtiquetteComponent.AllowAutoSize
        Get
            Return _AllowAutoSize
        End Get
    End Property

    ''' <summary>
    ''' Only the number source settings, rotation and alignment are written. Barcode itself is not
    ''' stored and comes back through the EtiquetteInfo setter.
    ''' </summary>
    Public Function ToXml() As XElement Implements IEtiquetteComponent.ToXml
        Return New XElement(XmlName,
                            New XAttribute("numerotype", Serialization.Serialization.Serialize(Of Integer)(BarcodeType)),
                            New XAttribute("upcwithprice", Serialization.Serialization.Serialize(UPCWithPrice)),
                            New XAttribute("rotation", Serialization.Serialization.Serialize(Rotation)),
                            New XAttribute("aligntopixels", Serialization.Serialization.Serialize(AlignToPixels)))
    End Function

    ''' <summary>
    ''' The Rotation and AlignToPixels assignments go through their setters, each of which calls
    ''' RefreshBarcode.
    ''' </summary>
    Public Shared Function FromXml(element As XElement) As BarcodeComponent
        Dim result As New BarcodeComponent()
        Brivorio.Util.Util.TryGetAttributeValue(element, "numerotype", result.BarcodeType, True)
        Brivorio.Util.Util.TryGetAttributeValue(element, "upcwithprice", result.UPCWithPrice, False)
        Brivorio.Util.Util.TryGetAttributeValue(element, "rotation", result.Rotation, False)
        Brivorio.Util.Util.TryGetAttributeValue(element, "aligntopixels", result.AlignToPixels, False)
        Return result
    End Function

#End Region

    Public WriteOnly Property EtiquetteInfo As EtiquetteInfo Implements IEtiquetteComponent.EtiquetteInfo
        Set(value As EtiquetteInfo)
            ' The database context stays open only while the product, its number and its price are
            ' read.
            Using Database.Context.OpenBrivorioDB(False)
                Dim produit = value.GetProduit
                Dim numero = Util.GetNumero(produit, BarcodeType, value.Caisse)
                If NullableUtil.IsNullOrEmpty(numero) Then
                    Throw New EtiquetteInfoLoadException(String.Format("Pas de code-barres {0} pour le produit {1}", BarcodeType, produit.Numero))
                End If
                ' Assigning Barcode triggers RefreshBarcode, so the new image appears as soon as
                ' the info is set.
                If Not UPCWithPrice Then
                    Barcode = numero
                Else
                    If numero.Length <> 5 OrElse Not numero.All(AddressOf Char.IsDigit) Then
                        Throw New EtiquetteInfoLoadException("Le code du produit doit avoir exactement 5 chiffres pour être utilisé dans un code-barres avec prix")
                    End If
                    Dim prix As Decimal
                    ' A weighed product must have a weight because the price is computed per
                    ' kilogram from that quantity. Otherwise no unit or quantity is passed.
                    If produit.AuPoids Then
                        Dim weight = value.Weight
                        If Not weight.HasValue Then
                            Throw New EtiquetteInfoLoadException("Un poids doit être donné pour déterminer le prix d'un produit au poids")
                        End If
                    End If
                    prix = produit.GetPrixDeVente(New Database.PrixDeVenteConfig() With {.Type = Database.PrixDeVenteType.Actif, .Caisse = value.Caisse, .Unit = If(produit.AuPoids, Database.Unit.Kilograms, Nothing), .Quantity = If(produit.AuPoids, value.Weight, Nothing), .Round = True})
                    If prix < 0 Then
                        Throw New EtiquetteInfoLoadException("Le prix ne doit pas être négatif")
                    ElseIf prix >= 1000 Then
                        Throw New EtiquetteInfoLoadException("Le prix donné doit être inférieur à 1000$ pour être utilisé dans un code-barres avec prix")
                    End If
                    ' A price below 100 uses the UPC form and 100 to 999.99 the EAN form. For
                    ' example, 45.20 goes to GenerateUPCWithPrice and 150 to GenerateEANWithPrice.
                    Barcode = If(prix < 100, BarcodeUtil.GenerateUPCWithPrice(numero, prix), BarcodeUtil.GenerateEANWithPrice(numero, prix))
                End If
            End Using
        End Set
    End Property

    ''' <summary>
    ''' The pattern strings are consumed by warLine, where "0" is a white module and any other
    ''' character a black one. UPCALeft and UPCARight are indexed by digit value through Val.
    ''' </summary>
    Private Shared ReadOnly UPCABegin As String = "101"
    Private Shared ReadOnly UPCALeft() As String =
     {"0001101",
      "0011001",
      "0010011",
      "0111101",
      "0100011",
      "0110001",
      "0101111",
      "0111011",
      "0110111",
      "0001011"}
    Private Shared ReadOnly UPCAMiddle As String = "01010"
    Private Shared ReadOnly UPCARight() As String =
      {"1110010",
       "1100110",
       "1101100",
       "1000010",
       "1011100",
       "1001110",
       "1010000",
       "1000100",
       "1001000",
       "1110100"}
    Private Shared ReadOnly UPCAEnd As String = "101"
    ''' <summary>
    ''' This works out to 3 + 5 + 3 + 7 * 12 = 95 modules, the pattern width used to size the UPC-A
    ''' bitmap.
    ''' </summary>
    Private Shared ReadOnly UPCABarcodeWidth As Integer = UPCABegin.Length + UPCAMiddle.Length + UPCAEnd.Length + (UPCALeft(0).Length * 12)

End Class
End Namespace
