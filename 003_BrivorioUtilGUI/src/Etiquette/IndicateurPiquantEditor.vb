' Editor panel that binds form controls to an IndicateurPiquantComponent. The constructor fills
' the orientation list and selects the component's current orientation. Changing orientation
' stores it and rebuilds the alignment list for that orientation. Alignment choices are stored as
' indexes 0 to 2. An image can be loaded from a file or reset to the default of a new component.
Namespace Etiquette
Public Class IndicateurPiquantEditor
  Inherits Editor

  Private IndicateurPiquantComponent As IndicateurPiquantComponent

    Private refreshing As New Refreshing
    Sub New(ByVal indicateurPiquantComponent As IndicateurPiquantComponent)
    ' Cet appel est requis par le concepteur.
    InitializeComponent()

    ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
    GroupBox = GroupBox1

    Me.IndicateurPiquantComponent = indicateurPiquantComponent

    ListItemUtil.AddItem(Of System.Windows.Controls.Orientation)(OrientationComboBox.Items, "horizontal", Windows.Controls.Orientation.Horizontal)
    ListItemUtil.AddItem(Of System.Windows.Controls.Orientation)(OrientationComboBox.Items, "vertical", Windows.Controls.Orientation.Vertical)
    ListItemUtil.SetSelectedValue(Of System.Windows.Controls.Orientation)(OrientationComboBox, indicateurPiquantComponent.Orientation)

  End Sub

    Public Sub RefreshAlignmentComboBox() Handles OrientationComboBox.SelectedIndexChanged
        ' The orientation is stored before the rebuild, so the Select Case reads the new value.
        ' Alignment keeps its index: 2 shows as "À droite" horizontally and as "En bas" after
        ' switching to vertical.
        Me.IndicateurPiquantComponent.Orientation = ListItemUtil.GetSelectedValue(Of System.Windows.Controls.Orientation)(OrientationComboBox)
        ' Selection events raised while the list is cleared and refilled in this block are ignored
        ' by AlignmentComboBox_SelectedIndexChanged. This keeps the stored Alignment from being
        ' overwritten mid-rebuild.
        Using refreshing.Set
            AlignmentComboBox.Items.Clear()
            Select Case Me.IndicateurPiquantComponent.Orientation
                Case Windows.Controls.Orientation.Horizontal
                    ListItemUtil.AddItem(Of Integer)(AlignmentComboBox.Items, "À gauche", 0)
                    ListItemUtil.AddItem(Of Integer)(AlignmentComboBox.Items, "Au centre", 1)
                    ListItemUtil.AddItem(Of Integer)(AlignmentComboBox.Items, "À droite", 2)

                Case Windows.Controls.Orientation.Vertical
                    ListItemUtil.AddItem(Of Integer)(AlignmentComboBox.Items, "En haut", 0)
                    ListItemUtil.AddItem(Of Integer)(AlignmentComboBox.Items, "Au centre", 1)
                    ListItemUtil.AddItem(Of Integer)(AlignmentComboBox.Items, "En bas", 2)
            End Select

            ListItemUtil.SetSelectedValue(Of Integer)(AlignmentComboBox, Me.IndicateurPiquantComponent.Alignment)
        End Using
    End Sub

    Private Sub AlignmentComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles AlignmentComboBox.SelectedIndexChanged
        If Not refreshing Then
            Me.IndicateurPiquantComponent.Alignment = ListItemUtil.GetSelectedValue(Of Integer)(AlignmentComboBox)
        End If
    End Sub

    Private Sub BrowseButton_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click
        ' The chosen file is handled in BrowseImageDialog_FileOk, which only runs when the user
        ' confirms a file.
        BrowseImageDialog.ShowDialog()
    End Sub


    Private Sub BrowseImageDialog_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles BrowseImageDialog.FileOk
        Try
            ' ReadAllBytes closes the file before the image decodes from memory, so the image does
            ' not keep the file open.
            Me.IndicateurPiquantComponent.Image = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(BrowseImageDialog.FileName)))
        Catch exception As Exception
            ' On failure the component keeps its previous image.
            MsgBox("Erreur: impossible d'ouvrir l'image spécifiée: " & exception.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub ResetImageButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetImageButton.Click
        ' The default image is taken from a freshly constructed component.
        Me.IndicateurPiquantComponent.Image = (New IndicateurPiquantComponent).Image
    End Sub
End Class
End Namespace
