' Binds an editing panel to one BarcodeComponent. The constructor fills the type and rotation
' lists, selects the component's current values and sets the two check boxes. After that, each
' change handler writes the control's new value straight back to the component, so every edit
' applies at once with no separate save step.
Namespace Etiquette
Partial Public Class BarcodeEditor

    Inherits Editor

    Private Property BarcodeComponent As BarcodeComponent

    Sub New(barcodeComponent As BarcodeComponent)
        Me.InitializeComponent()
        Me.GroupBox = Me.GroupBox1

        ' This must be assigned before the lists are selected and the boxes checked below, because
        ' those assignments can raise the change handlers, and the handlers write to this
        ' component.
        Me.BarcodeComponent = barcodeComponent

        ListItemUtil.AddItem(Me.TypeComboBox.Items, "Principal", InfoTypes.NumeroProduitType.Principal)
        ListItemUtil.AddItem(Me.TypeComboBox.Items, "Alternatif", InfoTypes.NumeroProduitType.Alternatif)
        ListItemUtil.AddItem(Me.TypeComboBox.Items, "Caisse", InfoTypes.NumeroProduitType.Caisse)
        ListItemUtil.AddItem(Me.TypeComboBox.Items, "Principal ou Caisse", InfoTypes.NumeroProduitType.PrincipalOuCaisse)
        ListItemUtil.SetSelectedValue(Me.TypeComboBox, Me.BarcodeComponent.BarcodeType)

        ' Each value is a count of clockwise quarter turns: 1 is 90° clockwise, 2 is 180°, and 3
        ' (270° clockwise) is 90° counterclockwise. The display order differs from the numeric
        ' order, so the selection is matched by value and not by index.
        ListItemUtil.AddItem(Me.RotationComboBox.Items, "Aucune", 0)
        ListItemUtil.AddItem(Me.RotationComboBox.Items, "90° sens horaire", 1)
        ListItemUtil.AddItem(Me.RotationComboBox.Items, "90° sens antihoraire", 3)
        ListItemUtil.AddItem(Me.RotationComboBox.Items, "180°", 2)
        ListItemUtil.SetSelectedValue(Me.RotationComboBox, Me.BarcodeComponent.Rotation)

        Me.UPCWithPriceCheckBox.Checked = Me.BarcodeComponent.UPCWithPrice
        Me.AlignToPixelsCheckBox.Checked = Me.BarcodeComponent.AlignToPixels
    End Sub

    Private Sub UPCWithPriceCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles UPCWithPriceCheckBox.CheckedChanged
        Me.BarcodeComponent.UPCWithPrice = Me.UPCWithPriceCheckBox.Checked
    End Sub

    Private Sub TypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TypeComboBox.SelectedIndexChanged
        Me.BarcodeComponent.BarcodeType = ListItemUtil.GetSelectedValue(Of InfoTypes.NumeroProduitType)(Me.TypeComboBox)
    End Sub

    Private Sub RotationComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RotationComboBox.SelectedIndexChanged
        Me.BarcodeComponent.Rotation = ListItemUtil.GetSelectedValue(Of Integer)(Me.RotationComboBox)
    End Sub

    Private Sub AlignToPixelsCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles AlignToPixelsCheckBox.CheckedChanged
        Me.BarcodeComponent.AlignToPixels = Me.AlignToPixelsCheckBox.Checked
    End Sub

End Class
End Namespace
