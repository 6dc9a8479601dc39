' Edits a PastillesComponent through form controls for font size, grid horizontal alignment,
' column width and display mode. The constructor loads each control from the component, and each
' change handler writes the control's value straight back. The component reference is stored only
' at the end of the constructor, so change events raised while the controls are being filled find
' it Nothing and write nothing back.
Imports Brivorio.Util

Namespace Etiquette
Public Class PastillesEditor

Private _pastillesComponent As PastillesComponent

    Public Sub New(ByVal pastillesComponent As PastillesComponent)
        MyBase.New()

        'Ceci est requis par le Concepteur Windows Form.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.GroupBox = Me.GroupBox1

        Me.FontSizeNum.Value = pastillesComponent.FontSize

        'Remplir le contrôle de l’alignement
        ListItemUtil.AddItem(Me.AlignmentComboBox.Items, "À gauche", System.Windows.HorizontalAlignment.Left)
        ListItemUtil.AddItem(Me.AlignmentComboBox.Items, "À droite", System.Windows.HorizontalAlignment.Right)
        ListItemUtil.AddItem(Me.AlignmentComboBox.Items, "Au centre", System.Windows.HorizontalAlignment.Center)
        ListItemUtil.AddItem(Me.AlignmentComboBox.Items, "Justifié", System.Windows.HorizontalAlignment.Stretch)

        ListItemUtil.SetSelectedValue(Me.AlignmentComboBox, pastillesComponent.Grid.HorizontalAlignment)

        Me.ColumnWidthNum.Value = pastillesComponent.ColumnWidth

        ListItemUtil.AddItem(Me.DisplayModeComboBox.Items, "Tasser", PastillesDisplayMode.Pack)
        ListItemUtil.AddItem(Me.DisplayModeComboBox.Items, "Cacher", PastillesDisplayMode.Hide)

        ListItemUtil.SetSelectedValue(Me.DisplayModeComboBox, pastillesComponent.DisplayMode)

        ' Assigned last so that handlers fired by the assignments above do not push values back
        ' into the component.
        Me._pastillesComponent = pastillesComponent
    End Sub

Private Sub FontSizeNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontSizeNum.ValueChanged
    ' The control's value is converted to Double before it is stored on the component.
    If Me._pastillesComponent IsNot Nothing Then Me._pastillesComponent.FontSize = Convert.ToDouble(Me.FontSizeNum.Value)
End Sub

Private Sub AlignmentComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlignmentComboBox.SelectedIndexChanged
    Dim newValue As System.Windows.HorizontalAlignment = ListItemUtil.GetSelectedValue(Of System.Windows.HorizontalAlignment)(Me.AlignmentComboBox)
    ' Choosing "Justifié" (Stretch) disables the column width control. This line runs before the
    ' component check, so the initial selection made in the constructor also sets the enabled
    ' state.
    Me.ColumnWidthNum.Enabled = newValue <> System.Windows.HorizontalAlignment.Stretch

    If Me._pastillesComponent IsNot Nothing Then Me._pastillesComponent.Grid.HorizontalAlignment = newValue
End Sub

Private Sub ColumnWidthNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColumnWidthNum.ValueChanged
    If Me._pastillesComponent IsNot Nothing Then Me._pastillesComponent.ColumnWidth = Convert.ToDouble(Me.ColumnWidthNum.Value)
End Sub

Private Sub DisplayModeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayModeComboBox.SelectedIndexChanged
    ' This uses the same Nothing guard as the other handlers. The selected entry is read back as a
    ' PastillesDisplayMode: Pack for "Tasser" and Hide for "Cacher".
    If Not NullableUtil.IsNull(_pastillesComponent) Then _pastillesComponent.DisplayMode = ListItemUtil.GetSelectedValue(Of PastillesDisplayMode)(Me.DisplayModeComboBox)
End Sub
End Class
End Namespace
