' Renders a sheet of labels as one bitmap: a white canvas sized to RepeatX by RepeatY pages plus
' the four margins, multiplied by Scale. The constructor fixes the layout from the Etiquette
' settings and draws cutting guides when CuttingGuides is set. Callers then place pages one at a
' time through SetPage, which turns a running index into a grid cell. On a verso sheet it mirrors
' that cell so the page lines up with its recto. Later pages paint over earlier ones on the shared
' Image.
Namespace Etiquette
    Friend Class EtiquetteGrid
        Public ReadOnly Property Etiquette As Etiquette
        Public ReadOnly Property Image As Image
        Public ReadOnly Property Verso As Boolean
        Private ReadOnly EmptyPage As Image

        Public Sub New(newEtiquette As Etiquette, newVerso As Boolean)
            Me.Etiquette = newEtiquette
            Me.Verso = newVerso

            With Me.Etiquette
                ' Unscaled sheet size: PageWidth 50, RepeatX 3 and margins 5 and 7 give a width of
                ' 162; Scale is applied only when allocating pixels.
                Dim width = .PageWidth * .RepeatX + .MarginL + .MarginR
                Dim height = .PageHeight * .RepeatY + .MarginU + .MarginD
                Me.Image = New Bitmap(width * .Scale, height * .Scale)
                Using g = Graphics.FromImage(Me.Image)
                    g.Clear(Color.White)
                End Using
                If newEtiquette.CuttingGuides Then
                    DrawCuttingGuides()
                End If
                ' Blank white page that SetPage uses when no image is given, so an empty cell
                ' still overwrites whatever was drawn there before.
                Me.EmptyPage = New Bitmap(.PageWidth * .Scale, .PageHeight * .Scale)
                Using g = Graphics.FromImage(Me.EmptyPage)
                    g.Clear(Color.White)
                End Using
            End With
        End Sub

        Public Sub SetPage(i As Integer, page As Image)
            With Me.Etiquette
                Select Case .GridOrder
                    Case GridOrder.LeftToRight
                        ' Row-major: with RepeatX 3, index 4 gives column 1, row 1. A GridOrder
                        ' other than these two draws nothing.
                        SetPage(i Mod .RepeatX, i \ .RepeatX, page)
                    Case GridOrder.TopToBottom
                        ' Column-major: with RepeatY 2, index 3 gives column 1, row 1.
                        SetPage(i \ .RepeatY, i Mod .RepeatY, page)
                End Select
            End With
        End Sub
        Private Sub SetPage(x As Integer, y As Integer, page As Image)
            If NullableUtil.IsNull(page) Then
                page = Me.EmptyPage
            End If
            Using g = Graphics.FromImage(Me.Image)
                With Me.Etiquette
                    Dim px = .MarginL + x * .PageWidth
                    Dim py = .MarginU + y * .PageHeight
                    ' On the verso the column or row is counted from the opposite side and offset
                    ' by the opposite margin; with RepeatX 3, x 0 lands in column 2, right after
                    ' MarginR.
                    If .RectoVerso And Me.Verso Then
                        Select Case .RectoVersoBinding
                            Case RectoVersoBinding.VerticalEdge
                                px = .MarginR + (.RepeatX - x - 1) * .PageWidth
                            Case RectoVersoBinding.HorizontalEdge
                                py = .MarginD + (.RepeatY - y - 1) * .PageHeight
                        End Select
                    End If
                    g.DrawImage(page, px * .Scale, py * .Scale)
                End With
            End Using
        End Sub

        Public Sub DrawCuttingGuides()
            Using g = Graphics.FromImage(Me.Image)
                With Me.Etiquette
                    Dim width = .PageWidth * .RepeatX + .MarginL + .MarginR
                    Dim height = .PageHeight * .RepeatY + .MarginU + .MarginD
                    Dim marginL = .MarginL
                    Dim marginR = .MarginR
                    Dim marginU = .MarginU
                    Dim marginD = .MarginD

                    If .RectoVerso And Me.Verso Then
                        Select Case .RectoVersoBinding
                            Case RectoVersoBinding.VerticalEdge
                                ' Swapping margins mirrors the guides the same way SetPage mirrors
                                ' page positions, so cut marks stay aligned on both faces.
                                Brivorio.Util.Util.Swap(marginL, marginR)
                            Case RectoVersoBinding.HorizontalEdge
                                Brivorio.Util.Util.Swap(marginU, marginD)
                        End Select
                    End If
                    ' Inclusive bounds give RepeatX + 1 ticks, one at each page edge, drawn only
                    ' inside the top and bottom margins so they don't cross the pages.
                    For x = marginL To marginL + .RepeatX * .PageWidth Step .PageWidth
                        Dim px = x * .Scale
                        g.DrawLine(Pens.Black, New Point(px, 0), New Point(px, marginU * .Scale))
                        g.DrawLine(Pens.Black, New Point(px, height * .Scale), New Point(px, (height - marginD) * .Scale))
                    Next
                    For y = marginU To marginU + .RepeatY * .PageHeight Step .PageHeight
                        Dim py = y * .Scale
                        g.DrawLine(Pens.Black, New Point(0, py), New Point(marginL * .Scale, py))
                        ' Horizontal ticks run from each side edge inward by the left or right
                        ' margin, again one per page edge (RepeatY + 1).
                        g.DrawLine(Pens.Black, New Point(width * .Scale, py), New Point((width - marginR) * .Scale, py))
                    Next
                End With
            End Using
        End Sub
    End Class
End Namespace
