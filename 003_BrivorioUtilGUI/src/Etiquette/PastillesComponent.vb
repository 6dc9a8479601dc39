' Draws one coloured circle with a caption per recipe type, laid out as columns of a two-row WPF
' Grid. Each AddPastille call appends a column, and RefreshWidths then gives every column either
' an equal star share or a fixed pixel width, depending on the Grid's HorizontalAlignment. Setting
' EtiquetteInfo rebuilds the columns from the recipe according to DisplayMode, which has no effect
' until the next rebuild. ToXml and FromXml round-trip font size, alignment, column width and
' display mode.
Imports Brivorio.Extensions
Imports Brivorio.Database
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Threading
Imports System.Windows.Controls
Imports p = Brivorio.Util

Namespace Etiquette
Public Class PastillesComponent
    Inherits UserControl
    Implements IEtiquetteComponent

    Private _DisplayName As String = "Pastilles Recette"
    Private ReadOnly Property DisplayName() As String Implements IEtiquetteComponent.DisplayName
        Get
            Return _DisplayName
        End Get
    End Property

    Private _AllowAutoSize As Boolean = False
    Public ReadOnly Property AllowAutoSize() As Boolean Implements IEtiquetteComponent.AllowAutoSize
        Get
            Return _AllowAutoSize
        End Get
    End Property


    ''' <summary>
    ''' Row 0 holds the circle images and row 1 the captions; both share the column index of their
    ''' pastille.
    ''' </summary>
    Friend WithEvents Grid As New Grid()
    Private _FontSize As Double = SystemFonts.MessageFontSize
    Private _ColumnWidth As Double = 50

    Private _DisplayMode As PastillesDisplayMode = PastillesDisplayMode.Pack


    Public Sub New()
        Me.Grid.HorizontalAlignment = HorizontalAlignment.Stretch

        Me.Grid.RowDefinitions.Add(New RowDefinition() With {
            .Height = New GridLength(1, GridUnitType.Star)
        })

        Me.Grid.RowDefinitions.Add(New RowDefinition() With {
            .Height = New GridLength(1, GridUnitType.Auto)
        })

        Me.AddChild(Me.Grid)

        ' Width and alignment changes both re-run RefreshWidths, so column sizing follows layout
        ' changes without explicit calls.
        DependencyPropertyDescriptor.FromProperty(FrameworkElement.ActualWidthProperty, GetType(Grid)).AddValueChanged(
            Me, AddressOf Me.RefreshWidths
        )
        DependencyPropertyDescriptor.FromProperty(FrameworkElement.HorizontalAlignmentProperty, GetType(Grid)).AddValueChanged(
            Me.Grid, AddressOf Me.RefreshWidths
        )

        ' Before any EtiquetteInfo is set, the control previews every recipe type in table order.
        Context.OpenBrivorioDB(Sub() RecetteType.Table.ForEach(AddressOf Me.AddPastille))
    End Sub


    Public Property FontSize() As Double
        Get
            Return Me._FontSize
        End Get
        Set(ByVal value As Double)
            Me._FontSize = value

            Me.Grid.Children.Where(Of TextBlock)().ForEach(
                Sub(t) t.FontSize = Me.FontSize
            )
        End Set
    End Property


    Public Property ColumnWidth() As Double
        Get
            Return Me._ColumnWidth
        End Get
        Set(ByVal value As Double)
            Me._ColumnWidth = value

            Me.RefreshWidths()
        End Set
    End Property


    Public Property DisplayMode() As PastillesDisplayMode
        Get
            Return Me._DisplayMode
        End Get
        Set(value As PastillesDisplayMode)
            Me._DisplayMode = value
        End Set
    End Property


    Private Sub AddPastille(ByVal pastille As RecetteType)
        ' Holds the index of the column about to be added, which both the image and the caption
        ' use.
        Dim row As Integer = Me.Grid.ColumnDefinitions.Count

        ' The column is added even for a Nothing pastille, leaving an empty slot; Hide mode
        ' depends on this to keep positions fixed.
        Me.Grid.ColumnDefinitions.Add(New ColumnDefinition())

        Me.RefreshWidths()

        If Not NullableUtil.IsNull(pastille) Then
            Dim pic = New Image()

            Dim recetteColor = System.Drawing.ColorTranslator.FromHtml(pastille.HexColour)
            ' A 100×100 bitmap with a circle of radius 40 centred at (50, 50), leaving a 10-pixel
            ' margin on each side.
            Using circleImage = New System.Drawing.Bitmap(100, 100)
                Using g = System.Drawing.Graphics.FromImage(circleImage), brush = New System.Drawing.SolidBrush(recetteColor)
                    g.FillCircle(brush, 50, 50, 40)
                End Using

                pic.Source = WPFUtil.ToSource(circleImage)
            End Using

            Grid.SetRow(pic, 0)
            Grid.SetColumn(pic, row)
            Me.Grid.Children.Add(pic)

            Dim recetteText = New TextBlock() With {
                .Text = pastille.Type,
                .FontSize = Me.FontSize,
                .Margin = New Thickness(5, 0, 5, 0),
                .TextAlignment = Windows.TextAlignment.Center,
                .TextWrapping = TextWrapping.Wrap
            }

            Grid.SetRow(recetteText, 1)
            Grid.SetColumn(recetteText, row)
            Me.Grid.Children.Add(recetteText)
        End If
    End Sub


    Protected Overrides Sub OnVisualParentChanged(ByVal oldParent As DependencyObject)
        ' Follows the Width of whichever layout currently hosts the control, dropping the handler
        ' from the previous parent so it does not keep firing.
        Dim prop = DependencyPropertyDescriptor.FromProperty(FrameworkElement.WidthProperty, GetType(EtiquetteComponentLayout))

        If oldParent IsNot Nothing Then prop.RemoveValueChanged(
            oldParent, AddressOf Me.RefreshWidths
        )
        MyBase.OnVisualParentChanged(oldParent)
        If Me.Parent IsNot Nothing Then prop.AddValueChanged(Me.Parent, AddressOf Me.RefreshWidths)
    End Sub

    Private Sub RefreshWidths()
        Me.RefreshWidths(Nothing, Nothing)
    End Sub
    Private Sub RefreshWidths(ByVal sender As Object, ByVal e As EventArgs)
        ' In Stretch mode every column gets 1*, sharing the width equally; otherwise each column
        ' is fixed, e.g. 4 columns at ColumnWidth 50 take 200 pixels.
        Me.Grid.ColumnDefinitions.ForEach(Sub(cd)
                                              cd.Width = If(
            Me.Grid.HorizontalAlignment = HorizontalAlignment.Stretch,
            New GridLength(1, GridUnitType.Star),
            New GridLength(Me.ColumnWidth, GridUnitType.Pixel)
        )
                                          End Sub)

        If Me.Grid.HorizontalAlignment = HorizontalAlignment.Stretch AndAlso
            Me.Parent IsNot Nothing Then
            ' The parent must be an EtiquetteComponentLayout here, since DirectCast does not
            ' convert other types.
            Dim layout = DirectCast(Me.Parent, EtiquetteComponentLayout)

            ' Star columns need a finite width: when the layout is auto-sized (NaN), the control
            ' takes a fixed 500; otherwise it returns to NaN and stretches to the layout.
            Me.Width = If(Double.IsNaN(layout.Width), 500, Double.NaN)
        End If
    End Sub

    Public WriteOnly Property EtiquetteInfo() As EtiquetteInfo Implements IEtiquetteComponent.EtiquetteInfo
        Set(ByVal value As EtiquetteInfo)
            Using Context.OpenBrivorioDB(False)
                Me.Grid.Children.Clear()
                Me.Grid.ColumnDefinitions.Clear()

                ' Clearing first means each assignment rebuilds the whole grid, so nothing remains
                ' from the previous label.
                Select Case Me.DisplayMode
                    Case PastillesDisplayMode.Pack
                        ' Pack shows only the recipe's types, in FK_Type order; Val yields 0 for
                        ' text that is not numeric.
                        value.GetRecette().FK_Type.ForEach(Sub(p) Me.AddPastille(RecetteType.GetByIdColumn(Val(p))))
                    Case PastillesDisplayMode.Hide
                        ' Hide walks the whole table and passes Nothing for types the recipe
                        ' lacks, e.g. table ids 1, 2, 3 with FK_Type {"3","1"} give 1, a blank
                        ' slot, 3, whereas Pack gives 3, 1.
                        Dim allowedPastilles = value.GetRecette().FK_Type.Select(Function(p) Int32.Parse(p)).ToArray()
                        RecetteType.Table.ForEach(Sub(p)
                                                      Me.AddPastille(If(allowedPastilles.Contains(p.IdColumn), p, Nothing))
                                                  End Sub)
                End Select
            End Using
        End Set
    End Property


    Public Function ToXml() As System.Xml.Linq.XElement Implements IEtiquetteComponent.ToXml
        Return New XElement(XmlName,
                   New XAttribute("fontsize", Brivorio.Serialization.Serialization.Serialize(Of Double)(Me.FontSize)),
                   New XAttribute("align", Brivorio.Serialization.Serialization.Serialize(Of Integer)(Me.Grid.HorizontalAlignment)),
                   New XAttribute("columnwidth", Brivorio.Serialization.Serialization.Serialize(Of Double)(Me.ColumnWidth)),
                   New XAttribute("displaymode", Brivorio.Serialization.Serialization.Serialize(Of Integer)(Me.DisplayMode)))
    End Function

    Public Const XmlName = "pastilles"
    ''' <summary>
    ''' The new instance has already loaded every recipe type before the attributes are applied.
    ''' </summary>
    Public Shared Function FromXml(ByVal element As System.Xml.Linq.XElement) As PastillesComponent
        Dim p = New PastillesComponent()

        ' Because properties are passed ByRef, their setters run after each call, so FontSize
        ' reaches existing captions and ColumnWidth re-runs RefreshWidths.
        Brivorio.Util.Util.TryGetAttributeValue(element, "fontsize", p.FontSize, False)
        Brivorio.Util.Util.TryGetAttributeValue(element, "align", p.Grid.HorizontalAlignment, True)
        Brivorio.Util.Util.TryGetAttributeValue(element, "columnwidth", p.ColumnWidth, False)
        Brivorio.Util.Util.TryGetAttributeValue(element, "displaymode", p.DisplayMode, True)

        Return p
    End Function


    ''' <summary>
    ''' A single editor bound to this instance is the only edit control.
    ''' </summary>
    Public Iterator Function GetEditControls() As IEnumerable(Of Editor) Implements IEtiquetteComponent.GetEditControls
        Yield New PastillesEditor(Me)
    End Function
End Class
End Namespace
