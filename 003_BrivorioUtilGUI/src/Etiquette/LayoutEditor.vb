' Binds numeric fields and check boxes to one EtiquetteComponentLayout in both directions. Each
' field's ValueChanged handler writes its value to the layout, and the layout's PositionChanged,
' SizeChanged and RotationChanged events write the layout's values back into the fields. A width
' or height of NaN stands for automatic sizing and is shown by the matching Auto check box.
Namespace Etiquette
Public Class LayoutEditor
    Inherits Editor

    ''' <summary>
    ''' WithEvents, so assigning this field hooks the layout's change events to the handlers below.
    ''' </summary>
    Private WithEvents _ComponentLayout As EtiquetteComponentLayout
    Public ReadOnly Property ComponentLayout As EtiquetteComponentLayout
        Get
            Return _ComponentLayout
        End Get
    End Property
    Public Sub New(componentLayout As EtiquetteComponentLayout)
        Me.InitializeComponent()
        Me.GroupBox = Me.GroupBox1
        ' Position is unbounded, size may not go below zero, and rotation stays within one turn
        ' either way.
        Me.PosXNum.Minimum = Decimal.MinValue
        Me.PosXNum.Maximum = Decimal.MaxValue
        Me.PosYNum.Minimum = Decimal.MinValue
        Me.PosYNum.Maximum = Decimal.MaxValue
        Me.HeightNum.Minimum = 0
        Me.HeightNum.Maximum = Decimal.MaxValue
        Me.WidthNum.Minimum = 0
        Me.WidthNum.Maximum = Decimal.MaxValue
        Me.RotationAngleNum.Minimum = -360
        Me.RotationAngleNum.Maximum = 360

        Me.AutoWidthCheckBox.Checked = False
        Me.AutoHeightCheckBox.Checked = False

        Me.AutoWidthCheckBox.Enabled = componentLayout.ChildEtiquetteComponent.AllowAutoSize
        Me.AutoHeightCheckBox.Enabled = componentLayout.ChildEtiquetteComponent.AllowAutoSize

        ' This is assigned after the ranges and check boxes are set, so the events those changes
        ' raise find ComponentLayout still Nothing and leave the layout untouched.
        Me._ComponentLayout = componentLayout

        ' Called directly once to fill the fields from the layout's current state.
        Me._ComponentLayout_PositionChanged()
        Me._ComponentLayout_SizeChanged()

        ' A barcode child is forced to zero rotation, and its angle field is locked.
        If TypeOf componentLayout.Child Is BarcodeComponent Then
            componentLayout.Rotation = 0
            Me.RotationAngleNum.Enabled = False
        End If

        Me.RotationAngleNum.Value = CDec(componentLayout.Rotation)
    End Sub
    Private Sub PosXNum_ValueChanged(sender As Object, e As EventArgs) Handles PosXNum.ValueChanged
        If Me.ComponentLayout IsNot Nothing Then
            Me.ComponentLayout.X = CDbl(Me.PosXNum.Value)
        End If
    End Sub

    Private Sub PosYNum_ValueChanged(sender As Object, e As EventArgs) Handles PosYNum.ValueChanged
        If Me.ComponentLayout IsNot Nothing Then
            Me.ComponentLayout.Y = CDbl(Me.PosYNum.Value)
        End If
    End Sub

    Private Sub HeightNum_ValueChanged(sender As Object, e As EventArgs) Handles HeightNum.ValueChanged, AutoHeightCheckBox.CheckedChanged
        If Me.ComponentLayout IsNot Nothing Then
            Me.HeightNum.Enabled = Not Me.AutoHeightCheckBox.Checked
            ' A checked Auto box disables the field and writes NaN. For example, checking Auto
            ' height sets Height to NaN, and SizeChanged then shows ActualHeight in the disabled
            ' field.
            Me.ComponentLayout.Height = If(Me.HeightNum.Enabled, CDbl(Me.HeightNum.Value), Double.NaN)
        End If
    End Sub

    Private Sub WidthNum_ValueChanged(sender As Object, e As EventArgs) Handles WidthNum.ValueChanged, AutoWidthCheckBox.CheckedChanged
        If Me.ComponentLayout IsNot Nothing Then
            Me.WidthNum.Enabled = Not Me.AutoWidthCheckBox.Checked
            Me.ComponentLayout.Width = If(Me.WidthNum.Enabled, CDbl(Me.WidthNum.Value), Double.NaN)
        End If
    End Sub

    Private Sub RotationAngleNum_ValueChanged(sender As Object, e As EventArgs) Handles RotationAngleNum.ValueChanged
        If Me.ComponentLayout IsNot Nothing Then
            Me.ComponentLayout.Rotation = CDbl(Me.RotationAngleNum.Value)
        End If
    End Sub

    Private Sub _ComponentLayout_PositionChanged() Handles _ComponentLayout.PositionChanged
        Me.PosXNum.Value = CDec(Me.ComponentLayout.X)
        Me.PosYNum.Value = CDec(Me.ComponentLayout.Y)
    End Sub

    Private Sub _ComponentLayout_SizeChanged() Handles _ComponentLayout.SizeChanged
        ' The layout's size is read first, because toggling a check box writes the field back to it.
        Dim layoutHeight As Double = Me.ComponentLayout.Height
        Dim layoutWidth As Double = Me.ComponentLayout.Width
        Dim layoutActualHeight As Double = Me.ComponentLayout.ActualHeight
        Dim layoutActualWidth As Double = Me.ComponentLayout.ActualWidth
        If Me.ComponentLayout.ChildEtiquetteComponent.AllowAutoSize Then
            ' These are only changed when auto size is allowed; otherwise both boxes stay
            ' unchecked from the constructor.
            Me.AutoHeightCheckBox.Checked = Double.IsNaN(layoutHeight)
            Me.AutoWidthCheckBox.Checked = Double.IsNaN(layoutWidth)
        End If
        ' Actual sizes are shown, so an auto-sized side still displays its resulting value.
        Me.HeightNum.Value = CDec(layoutActualHeight)
        Me.WidthNum.Value = CDec(layoutActualWidth)
    End Sub

    Private Sub _ComponentLayout_RotationChanged() Handles _ComponentLayout.RotationChanged
        Me.RotationAngleNum.Value = CDec(Me._ComponentLayout.Rotation)
    End Sub


End Class
End Namespace
