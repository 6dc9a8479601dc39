' Binds a BorderComponent's border color, background color and four edge thicknesses to two color
' pickers and four numeric controls. The constructor fills the controls from the component and
' only then stores it. Each change handler rebuilds a brush or Thickness from the controls and
' writes it back to the stored component.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Media
Imports Brivorio.Util.GUI.Etiquette

Namespace Etiquette
Public Class BorderEditor
    Inherits Editor

    Public Sub New(borderComponent As BorderComponent)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        Me.GroupBox = GroupBox1

        Me.BorderColorPicker.InitialColor = System.Drawing.Color.Black
        Me.BackgroundColorPicker.InitialColor = System.Drawing.Color.Transparent

        ' DirectCast needs both brushes to be SolidColorBrush; any other brush type throws
        ' InvalidCastException here.
        Me.BorderColorPicker.Color = ColorUtil.ToDrawingColor(DirectCast(borderComponent.BorderBrush, SolidColorBrush).Color)
        Me.BackgroundColorPicker.Color = ColorUtil.ToDrawingColor(DirectCast(borderComponent.Background, SolidColorBrush).Color)

        Me.LeftNum.Value = borderComponent.BorderThickness.Left
        Me.RightNum.Value = borderComponent.BorderThickness.Right
        Me.TopNum.Value = borderComponent.BorderThickness.Top
        Me.BottomNum.Value = borderComponent.BorderThickness.Bottom

        ' This is assigned last, so change events raised while the controls are filled above fail
        ' the Nothing checks and write nothing back.
        Me._BorderComponent = borderComponent
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
    End Sub

    Private ReadOnly Property BorderComponent As BorderComponent = Nothing

    Private Sub ThicknessChanged() Handles BottomNum.ValueChanged, TopNum.ValueChanged, RightNum.ValueChanged, LeftNum.ValueChanged
        If Not Me.BorderComponent Is Nothing Then
            ' All four edges are read on every change, so editing one edge still writes a whole
            ' Thickness, e.g. Left 2 with the others at 0 gives (2,0,0,0).
            Dim t As New Thickness
            t.Left = LeftNum.Value
            t.Right = RightNum.Value
            t.Top = TopNum.Value
            t.Bottom = BottomNum.Value
            Me.BorderComponent.BorderThickness = t
        End If
    End Sub

    Private Sub BorderColorPicker_ColorChanged() Handles BorderColorPicker.ColorChanged
        If Not Me.BorderComponent Is Nothing Then
            ' A new brush replaces the component's brush on each change rather than altering the
            ' old one.
            Me.BorderComponent.BorderBrush = New SolidColorBrush(ColorUtil.ToMediaColor(BorderColorPicker.Color))
        End If
    End Sub

    Private Sub BackgroundColorPicker_ColorChanged() Handles BackgroundColorPicker.ColorChanged
        If Not Me.BorderComponent Is Nothing Then
            Me.BorderComponent.Background = New SolidColorBrush(ColorUtil.ToMediaColor(BackgroundColorPicker.Color))
        End If
    End Sub

    Private Sub BackgroundColorPicker_ColorChanged(sender As ColorPicker) Handles BackgroundColorPicker.ColorChanged

    End Sub

    Private Sub BorderColorPicker_ColorChanged(sender As ColorPicker) Handles BorderColorPicker.ColorChanged

    End Sub
End Class
End Namespace
