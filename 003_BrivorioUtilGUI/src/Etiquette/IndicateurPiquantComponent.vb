' Shows a recipe's spiciness as a row or column of repeated images in a WPF StackPanel, with one
' image per level. Orientation and Alignment together set how the panel is aligned, and Image
' replaces the picture in every existing image. EtiquetteInfo sets the count from the recipe.
' ToXml and FromXml round-trip the orientation, the alignment and the image as Base64.
Namespace Etiquette
Public Class IndicateurPiquantComponent
    Inherits System.Windows.Controls.UserControl
    Implements IEtiquetteComponent

    Private StackPanel As New System.Windows.Controls.StackPanel

    Public Const XmlName As String = "indicpiquant"

#Region "Properties"

    ''' <summary>
    ''' The level is not stored separately; it is the number of child images. Setting it rebuilds
    ''' the children, so 3 yields three images of the current Image.
    ''' </summary>
    Private Property Value() As Integer
        Get
            Return StackPanel.Children.Count
        End Get
        Set(ByVal value As Integer)
            StackPanel.Children.Clear()
            For i As Integer = 1 To value
                StackPanel.Children.Add(New System.Windows.Controls.Image() With {.Source = WPFUtil.ToSource(Image)})
            Next
        End Set
    End Property

    Public Property Orientation() As System.Windows.Controls.Orientation
        Get
            Return StackPanel.Orientation
        End Get
        Set(ByVal value As System.Windows.Controls.Orientation)
            StackPanel.Orientation = value
            ' Alignment is cast to the enum of the axis the panel runs along, and the other axis
            ' stretches. With WPF's enum values, Alignment 2 gives HorizontalAlignment.Right in
            ' Horizontal mode and VerticalAlignment.Bottom in Vertical mode.
            Select Case StackPanel.Orientation
                Case System.Windows.Controls.Orientation.Horizontal
                    StackPanel.VerticalAlignment = System.Windows.VerticalAlignment.Stretch
                    StackPanel.HorizontalAlignment = CType(Alignment, System.Windows.HorizontalAlignment)
                Case System.Windows.Controls.Orientation.Vertical
                    StackPanel.HorizontalAlignment = System.Windows.HorizontalAlignment.Stretch
                    StackPanel.VerticalAlignment = CType(Alignment, System.Windows.VerticalAlignment)
            End Select
        End Set
    End Property

    Private _Alignment As Integer = 0
    Public Property Alignment() As Integer
        Get
            Return _Alignment
        End Get
        Set(ByVal value As Integer)
            _Alignment = value
            ' Assigning Orientation to itself re-runs its setter, so the new Alignment takes
            ' effect at once.
            Orientation = Orientation
        End Set
    End Property

    ''' <summary>
    ''' Field initializers run before the constructor body, so this default image is already in
    ''' place when New sets Value to 3.
    ''' </summary>
    Private _Image As System.Drawing.Image = My.Resources.Piment
    Public Property Image() As System.Drawing.Image
        Get
            Return _Image
        End Get
        Set(ByVal value As System.Drawing.Image)
            ' Null is refused because every child image is built from this image.
            If NullableUtil.IsNull(value) Then Throw New ArgumentNullException("value")
            _Image = value
            Dim img As System.Windows.Controls.Image
            For Each img In StackPanel.Children
                img.Source = WPFUtil.ToSource(Image)
            Next
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Three images in a horizontal row are the defaults until EtiquetteInfo or FromXml change
    ''' them.
    ''' </summary>
    Public Sub New()
        Value = 3
        Orientation = System.Windows.Controls.Orientation.Horizontal
        Me.AddChild(StackPanel)
    End Sub

#Region "IEtiquetteComponent"

    Private _DisplayName As String = "Indicateur Piquant"
    Public ReadOnly Property DisplayName() As String Implements IEtiquetteComponent.DisplayName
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

    Public WriteOnly Property EtiquetteInfo() As EtiquetteInfo Implements IEtiquetteComponent.EtiquetteInfo
        Set(ByVal value As EtiquetteInfo)
            Me.Value = value.GetRecette.Piquant
        End Set
    End Property

    Public Function ToXml() As XElement Implements IEtiquetteComponent.ToXml
        ' The picture is written as Base64 text in the element's value, so FromXml can restore a
        ' custom image.
        Return New XElement(XmlName, _
                            New XAttribute("orientation", Brivorio.Serialization.Serialization.Serialize(Of Integer)(Orientation)), _
                            New XAttribute("alignment", Brivorio.Serialization.Serialization.Serialize(Of Integer)(Alignment))) With _
            {.Value = Util.ToBase64String(Image, Base64FormattingOptions.None)}
    End Function

    Public Shared Function FromXml(ByVal element As XElement) As IndicateurPiquantComponent
        Dim comp As New IndicateurPiquantComponent
        With comp
            Brivorio.Util.Util.TryGetAttributeValue(element, "orientation", .Orientation, True)
            Brivorio.Util.Util.TryGetAttributeValue(element, "alignment", .Alignment, False)
            ' An empty element value keeps the default image.
            If Not NullableUtil.IsNullOrEmpty(element.Value) Then
                .Image = Util.ImageFromBase64String(element.Value)
            End If
        End With
        Return comp
    End Function

    Public Iterator Function GetEditControls() As IEnumerable(Of Editor) Implements IEtiquetteComponent.GetEditControls
        Yield New IndicateurPiquantEditor(Me)
    End Function


#End Region

End Class
End Namespace
