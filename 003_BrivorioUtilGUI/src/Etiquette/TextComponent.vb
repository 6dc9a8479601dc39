' A WPF text block base for etiquette components that keeps its own requested text, font size and
' caps setting and pushes the effective values into the underlying TextBlock. When font reduction
' is on and the control sits in a parent layout, the displayed font is shrunk until the block fits
' the parent's height. That fitting re-runs when tracked text properties, the parent's size or
' these settings change. Settings round-trip through a "text" XML element.
Imports System.Windows.Controls, System.Windows, System.Windows.Media
Imports System.ComponentModel
Imports System.Xml.Linq
Imports System.Drawing
Imports System.Threading
Imports Brivorio.Serialization.Serialization
Imports Brivorio.Util.Util

Namespace Etiquette

Public MustInherit Class TextComponent
    Inherits TextBlock
    Implements IEtiquetteComponent

    Public MustOverride ReadOnly Property DisplayName() As String Implements IEtiquetteComponent.DisplayName
    Public MustOverride WriteOnly Property EtiquetteInfo() As EtiquetteInfo Implements IEtiquetteComponent.EtiquetteInfo

    Public Sub New()
        TextWrapping = TextWrapping.Wrap
        LineStackingStrategy = LineStackingStrategy.BlockLineHeight

        ' Kept in a field so the same delegate instance reaches both AddValueChanged and
        ' RemoveValueChanged; a new lambda on removal would not detach anything.
        _RefreshHandler = Sub(sender As Object, e As EventArgs) RefreshFontSize()
        SetTracking(True)

        ' Goes through the local FontSize setter, which stores the requested size and applies it
        ' to the base via RefreshFontSize.
        FontSize = 20
    End Sub


#Region "Fields"
    Private _Text As String
    Public Property Text As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
            ' Upper-casing affects only the displayed base text; _Text keeps the original casing,
            ' so turning AllCaps off restores it.
            MyBase.Text = If(AllCaps AndAlso Text IsNot Nothing, Text.ToUpper(), Text)

        End Set
    End Property

    Private _ReduceFontSizeToFitText As Boolean = False

    Public Property ReduceFontSizeToFitText As Boolean
        Get
            Return _ReduceFontSizeToFitText
        End Get
        Set(value As Boolean)
            _ReduceFontSizeToFitText = value
            RefreshFontSize()
        End Set
    End Property

    Private _FontSize As Double
    ''' <summary>
    ''' Requested size, as opposed to the base FontSize, which may be smaller after fitting. For
    ''' example, with 20 requested and a block 60 high in a 50-high parent, the base size steps to
    ''' 19, 18 and so on until it fits.
    ''' </summary>
    Public Property FontSize As Double
        Get
            Return _FontSize
        End Get
        Set(value As Double)
            _FontSize = value
            RefreshFontSize()
        End Set
    End Property

    Private _AllCaps As Boolean = False
    Public Property AllCaps As Boolean
        Get
            Return _AllCaps
        End Get
        Set(value As Boolean)
            _AllCaps = value
            ' Reassigning the stored text re-runs the setter so the caps change reaches the
            ' displayed text.
            Text = Text
            RefreshFontSize()
        End Set
    End Property

    Public Overridable Function ToXml() As XElement Implements IEtiquetteComponent.ToXml
        ' Saves the requested font size, not the shrunken one. DirectCast fails with
        ' InvalidCastException if Foreground is not a SolidColorBrush.
        Dim element As New XElement("text", New XAttribute("textalign", Serialize(CInt(Me.TextAlignment))), New XAttribute("fontfamily", Me.FontFamily.Source), New XAttribute("fontsize", Serialize(Me.FontSize)), New XAttribute("lineheight", Serialize(Me.LineHeight)), New XAttribute("bold", Serialize(Me.FontWeight = FontWeights.Bold)), New XAttribute("italic", Serialize(Me.FontStyle = FontStyles.Italic)), New XAttribute("allcaps", Serialize(Me.AllCaps)), New XAttribute("reducefontsize", Serialize(Me.ReduceFontSizeToFitText)), New XAttribute("color", Serialize(ColorUtil.ToDrawingColor(DirectCast(Foreground, SolidColorBrush).Color))))
        Return element
    End Function

    ''' <summary>
    ''' Absent attributes leave the component's current values, except bold and italic. Text content
    ''' is not read here.
    ''' </summary>
    Public Shared Sub FromXml(element As XElement, component As TextComponent)
        With component
            TryGetAttributeValue(element, "textalign", .TextAlignment, True)

            Dim fontfamilytext As String = Nothing
            If TryGetAttributeValue(element, "fontfamily", fontfamilytext) Then
                component.FontFamily = New System.Windows.Media.FontFamily(fontfamilytext)
            End If

            TryGetAttributeValue(element, "fontsize", .FontSize)

            TryGetAttributeValue(element, "reducefontsize", .ReduceFontSizeToFitText)

            TryGetAttributeValue(element, "lineheight", .LineHeight)

            ' Defaults of False mean a missing bold or italic attribute resets to normal weight or
            ' style.
            Dim bold As Boolean = False
            Dim italic As Boolean = False

            TryGetAttributeValue(element, "bold", bold)
            TryGetAttributeValue(element, "italic", italic)

            component.FontWeight = If(bold, FontWeights.Bold, FontWeights.Normal)
            component.FontStyle = If(italic, FontStyles.Italic, FontStyles.Normal)

            TryGetAttributeValue(element, "allcaps", .AllCaps)

            Dim color As System.Drawing.Color
            If (TryGetAttributeValue(element, "color", color)) Then
                component.Foreground = New SolidColorBrush(ColorUtil.ToMediaColor(color))
            End If
        End With
    End Sub

#End Region


    Public ReadOnly Property AllowAutoSize As Boolean Implements IEtiquetteComponent.AllowAutoSize
        Get
            Return _AllowAutoSize
        End Get
    End Property


#Region "AutoSizing"
    Private _AllowAutoSize As Boolean = False


    Private WithEvents ParentLayout As EtiquetteComponentLayout = Nothing

    Private _RefreshHandler As EventHandler
    Private _Tracking As Boolean = False
    Private Shared ReadOnly TrackedProperties As DependencyProperty() = {TextBlock.TextProperty, TextBlock.FontStyleProperty, TextBlock.FontWeightProperty, TextBlock.TextAlignmentProperty}

    Private Sub SetTracking(enable As Boolean)
        ' Prevents adding the same handler twice for one property.
        If enable = _Tracking Then Return
        _Tracking = enable
        For Each prop As DependencyProperty In TrackedProperties
            Dim descriptor = DependencyPropertyDescriptor.FromProperty(prop, GetType(TextBlock))
            If enable Then
                descriptor.AddValueChanged(Me, _RefreshHandler)
            Else
                descriptor.RemoveValueChanged(Me, _RefreshHandler)
            End If
        Next
    End Sub

    Private Sub On_ParentLayoutSizeChanged() Handles ParentLayout.SizeChanged
        RefreshFontSize()
    End Sub

    Protected Overrides Sub OnVisualParentChanged(oldParent As DependencyObject)
        MyBase.OnVisualParentChanged(oldParent)
        ' Assigning the WithEvents field moves the SizeChanged subscription to the new parent.
        ' Tracking is dropped when the control has no parent.
        ParentLayout = Me.VisualParent
        SetTracking(Me.VisualParent IsNot Nothing)
        RefreshFontSize()
    End Sub

    Protected Sub RefreshFontSize()
        ' Starts from the requested size on every run, so a larger parent can restore a font that
        ' was shrunk earlier.
        MyBase.FontSize = Me.FontSize

        If (ReduceFontSizeToFitText AndAlso ParentLayout IsNot Nothing) Then
            ' Forces a layout pass so ActualHeight reflects the current font size before
            ' comparing.
            Me.UpdateLayout()

            While (Me.ActualHeight > ParentLayout.ActualHeight)
                ' Floor check: at 2 the size drops to 1, then the loop exits even if the text
                ' still overflows.
                If (MyBase.FontSize < 2) Then Exit While

                MyBase.FontSize -= 1

                Me.UpdateLayout()
            End While
        End If
    End Sub

    ''' <summary>
    ''' Measures the displayed text at the requested size, wrapped to the current width. It reports
    ''' trimming if the text is taller than the control or if its minimum width exceeds that width.
    ''' </summary>
    Protected Function IsTextTrimmed() As Boolean
        Dim face As New Typeface(FontFamily, FontStyle, FontWeight, FontStretch)
        Dim formatted = New FormattedText(MyBase.Text, Global.System.Threading.Thread.CurrentThread.CurrentCulture, FlowDirection, face, FontSize, Foreground)
        formatted.MaxTextWidth = ActualWidth

        Return (formatted.Height > ActualHeight) OrElse (formatted.MinWidth > formatted.MaxTextWidth)
    End Function

#End Region

#Region "Edit Controls"
    ''' <summary>
    ''' Yields one editor. Overrides can add more controls.
    ''' </summary>
    Public Overridable Iterator Function GetEditControls() As IEnumerable(Of Editor) Implements IEtiquetteComponent.GetEditControls
        Yield New TextEditor(Me)
    End Function
#End Region

End Class

End Namespace
