' An editor panel that binds WinForms controls to a TextComponent's font, size, line height,
' alignment, caps, fit and colour settings. The constructor fills the font and alignment lists,
' copies the component's current values into the controls, and only then stores the component in
' the field. Each change handler writes one control's value straight back to the stored component,
' so edits apply live rather than on confirmation.
Imports System.Windows.Media
Imports Brivorio.Util.GUI.Etiquette

Namespace Etiquette
Public Class TextEditor
    Inherits Editor

    ''' <summary>
    ''' Stays Nothing until the last step of the constructor; the handlers that test it against
    ''' Nothing skip the events raised while the controls are being initialised.
    ''' </summary>
    Private _textComponent As TextComponent

    Public Sub New(ByVal textComponent As TextComponent)
        'Constructor
        Me.InitializeComponent()
        Me.GroupBox = Me.GroupBox1

        'Remplir la comboBox de la police
        For Each ff As FontFamily In System.Windows.Media.Fonts.SystemFontFamilies.OrderBy(Function(f) f.Source)
            ListItemUtil.AddItem(Me.FontFamilyComboBox.Items, ff.Source, ff)
        Next

        'Remplir la comboBox de l'alignement
        ListItemUtil.AddItem(Me.AlignmentComboBox.Items, "À gauche", System.Windows.TextAlignment.Left)
        ListItemUtil.AddItem(Me.AlignmentComboBox.Items, "À droite", System.Windows.TextAlignment.Right)
        ListItemUtil.AddItem(Me.AlignmentComboBox.Items, "Au centre", System.Windows.TextAlignment.Center)
        ListItemUtil.AddItem(Me.AlignmentComboBox.Items, "Justifié", System.Windows.TextAlignment.Justify)

        'Faire correspondre les valeurs de textcomponent aux contrôles
        ListItemUtil.SetSelectedValue(Me.FontFamilyComboBox, textComponent.FontFamily)
        ' Checked only for exactly Bold, so a component using another heavy weight shows
        ' unchecked.
        Me.BoldCheckBox.Checked = textComponent.FontWeight = System.Windows.FontWeights.Bold
        Me.ItalicCheckBox.Checked = textComponent.FontStyle = System.Windows.FontStyles.Italic

        Me.AllCapsCheckBox.Checked = textComponent.AllCaps
        ' A NumericUpDown throws when Value falls outside its Minimum and Maximum, so the
        ' component's size must lie within the designer's range.
        Me.FontSizeNum.Value = CDec(textComponent.FontSize)

        ' NaN is the marker for automatic line height; in that case the numeric box keeps its
        ' designer value.
        Me.AutoLineHeightCheckBox.Checked = Double.IsNaN(textComponent.LineHeight)
        If Not Me.AutoLineHeightCheckBox.Checked Then
            Me.LineHeightNum.Value = CDec(textComponent.LineHeight)
        End If

        ListItemUtil.SetSelectedValue(Me.AlignmentComboBox, textComponent.TextAlignment)
        Me.ReduceFontSizeCheckBox.Checked = textComponent.ReduceFontSizeToFitText

        Me.ColorPicker.InitialColor = System.Drawing.Color.Black
        'Le colorpicker peut seulement gérer les solidcolorbrush, donc on suppose qu'il n'est pas personnalisé
        Me.ColorPicker.Color = ColorUtil.ToDrawingColor(DirectCast(textComponent.Foreground, SolidColorBrush).Color)

        ' Assigned last so that control changes made above are not pushed back into the component.
        Me._textComponent = textComponent
    End Sub


    Private Sub BoldCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles BoldCheckBox.CheckedChanged
        If Me._textComponent IsNot Nothing Then
            ' Only Bold or Normal is written, so any other weight the component had is replaced on
            ' the first toggle.
            Me._textComponent.FontWeight = If(Me.BoldCheckBox.Checked, System.Windows.FontWeights.Bold, System.Windows.FontWeights.Normal)
        End If
    End Sub

    Private Sub ItalicCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ItalicCheckBox.CheckedChanged
        If Me._textComponent IsNot Nothing Then
            Me._textComponent.FontStyle = If(Me.ItalicCheckBox.Checked, System.Windows.FontStyles.Italic, System.Windows.FontStyles.Normal)
        End If
    End Sub

    Private Sub AlignmentComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles AlignmentComboBox.SelectedIndexChanged
        If Me._textComponent IsNot Nothing Then
            Me._textComponent.TextAlignment = ListItemUtil.GetSelectedValue(Of System.Windows.TextAlignment)(Me.AlignmentComboBox)
        End If
    End Sub

    Private Sub FontSizeNum_ValueChanged(sender As System.Object, e As System.EventArgs) Handles FontSizeNum.ValueChanged
        If Me._textComponent IsNot Nothing Then
            Me._textComponent.FontSize = CDbl(Me.FontSizeNum.Value)
        End If
    End Sub

    Private Sub ReduceFontSizeCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ReduceFontSizeCheckBox.CheckedChanged
        If Not Me._textComponent.IsNull Then
            Me._textComponent.ReduceFontSizeToFitText = Me.ReduceFontSizeCheckBox.Checked
        End If
    End Sub

    Private Sub ColorPicker_ColorChanged() Handles ColorPicker.ColorChanged
        If Not Me._textComponent.IsNull Then
            ' A new brush is built on every change, converting the picker's drawing colour to a
            ' media colour.
            Me._textComponent.Foreground = New SolidColorBrush(ColorUtil.ToMediaColor(Me.ColorPicker.Color))
        End If
    End Sub

    Private Sub AllCapsCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles AllCapsCheckBox.CheckedChanged
        If Not Me._textComponent.IsNull Then
            Me._textComponent.AllCaps = Me.AllCapsCheckBox.Checked
        End If
    End Sub

    Private Sub FontFamilyComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles FontFamilyComboBox.SelectedIndexChanged
        If Not Me._textComponent.IsNull Then
            Me._textComponent.FontFamily = ListItemUtil.GetSelectedValue(Of FontFamily)(Me.FontFamilyComboBox)
        End If
    End Sub

    ''' <summary>
    ''' Shared by both controls. The numeric box is disabled while auto is checked. When the
    ''' checkbox is cleared with the box at 14, LineHeight becomes 14.0; checking it again writes
    ''' NaN.
    ''' </summary>
    Private Sub LineHeightNum_ValueChanged(sender As System.Object, e As System.EventArgs) Handles LineHeightNum.ValueChanged, AutoLineHeightCheckBox.CheckedChanged
        Me.LineHeightNum.Enabled = Not Me.AutoLineHeightCheckBox.Checked
        If Not Me._textComponent.IsNull Then
            Me._textComponent.LineHeight = If(Me.AutoLineHeightCheckBox.Checked, Double.NaN, CDbl(Me.LineHeightNum.Value))
        End If
    End Sub
End Class
End Namespace
