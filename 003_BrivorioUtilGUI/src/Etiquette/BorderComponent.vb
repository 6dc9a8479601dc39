' Provides a plain rectangular frame for a label, built on a WPF Border. A new frame has a black
' stroke of thickness 1 on a transparent background and stretches to fill its slot. ToXml saves
' the two colours and the four side thicknesses as attributes of one element, and FromXml rebuilds
' a frame from that element. Editing goes through a single BorderEditor bound to the instance.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Namespace Etiquette

    Public Class BorderComponent

        Inherits Border

        Implements IEtiquetteComponent

        ''' <summary>
        ''' The same name serves both as the element name and as the attribute that holds the stroke
        ''' colour.
        ''' </summary>
        Friend Const XmlName As String = "border"

        Private _DisplayName As String = "Cadre",
                _AllowAutoSize As Boolean = False

        Sub New()
            Me.BorderBrush = Brushes.Black
            Me.Background = Brushes.Transparent
            Me.BorderThickness = New Windows.Thickness(1)
            Me.HorizontalAlignment = Windows.HorizontalAlignment.Stretch
            Me.VerticalAlignment = Windows.VerticalAlignment.Stretch
        End Sub

        Public WriteOnly Property EtiquetteInfo As EtiquetteInfo Implements IEtiquetteComponent.EtiquetteInfo
            Set(value As EtiquetteInfo)
                'Aucune info requise.
            End Set
        End Property

        Public ReadOnly Property DisplayName As String Implements IEtiquetteComponent.DisplayName
            Get
                Return Me._DisplayName
            End Get
        End Property

        Public ReadOnly Property AllowAutoSize As Boolean Implements IEtiquetteComponent.AllowAutoSize
            Get
                Return Me._AllowAutoSize
            End Get
        End Property

        ''' <summary>
        ''' Both brushes must be SolidColorBrush instances, which is what the constructor and
        ''' FromXml assign; any other brush type makes the CType cast throw InvalidCastException.
        ''' </summary>
        Public Function ToXml() As XElement Implements IEtiquetteComponent.ToXml
            Return New XElement(XmlName,
                                New XAttribute(XmlName, Serialization.Serialization.Serialize(CType(Me.BorderBrush, SolidColorBrush).Color.ToDrawingColor)),
                                New XAttribute("background", Serialization.Serialization.Serialize(CType(Me.Background, SolidColorBrush).Color.ToDrawingColor)),
                                New XAttribute("left", Serialization.Serialization.Serialize(Me.BorderThickness.Left)),
                                New XAttribute("right", Serialization.Serialization.Serialize(Me.BorderThickness.Right)),
                                New XAttribute("top", Serialization.Serialization.Serialize(Me.BorderThickness.Top)),
                                New XAttribute("bottom", Serialization.Serialization.Serialize(Me.BorderThickness.Bottom)))
        End Function

        Public Shared Function FromXml(ByVal element As XElement) As BorderComponent
            Dim border As New BorderComponent()
            ' The thickness starts at 0 on every side, unlike the constructor's 1. The colours
            ' start at black and transparent, which match the constructor.
            Dim borderThickness As New Thickness(0)
            Dim borderColor As System.Drawing.Color = System.Drawing.Color.Black,
                backgroundColor As System.Drawing.Color = System.Drawing.Color.Transparent

            Brivorio.Util.Util.TryGetAttributeValue(element, XmlName, borderColor)
            Brivorio.Util.Util.TryGetAttributeValue(element, "background", backgroundColor)
            ' The brushes are rebuilt as SolidColorBrush so that a frame loaded from XML can be
            ' saved again by ToXml.
            border.BorderBrush = New SolidColorBrush(borderColor.ToMediaColor)
            border.Background = New SolidColorBrush(backgroundColor.ToMediaColor)

            Brivorio.Util.Util.TryGetAttributeValue(element, "left", borderThickness.Left)
            Brivorio.Util.Util.TryGetAttributeValue(element, "right", borderThickness.Right)
            Brivorio.Util.Util.TryGetAttributeValue(element, "top", borderThickness.Top)
            Brivorio.Util.Util.TryGetAttributeValue(element, "bottom", borderThickness.Bottom)
            ' Thickness is a structure, so the four sides are filled in a local copy and then
            ' assigned in one step.
            border.BorderThickness = borderThickness

            Return border
        End Function

        Public Iterator Function GetEditControls() As System.Collections.Generic.IEnumerable(Of Editor) _
            Implements IEtiquetteComponent.GetEditControls
            ' Yields exactly one editor, bound to this frame.
            Yield New BorderEditor(Me)
        End Function

    End Class

End Namespace
