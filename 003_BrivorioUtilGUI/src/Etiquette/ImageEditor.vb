' Editor panel for an ImageComponent. A combo box chooses where the image comes from, a check box
' sets FailByDefault, and buttons browse for or clear the fixed or default image. Each handler
' writes straight into the component and then calls RefreshControls. That method derives every
' control's enabled state and label from the component, keeping the panel and the component in
' step.
Imports Brivorio.Extensions

Namespace Etiquette
    Public Class ImageEditor
        Inherits Editor

        Private _ImageComponent As ImageComponent
        Private ReadOnly Property ImageComponent As ImageComponent
            Get
                Return _ImageComponent
            End Get
        End Property

        Public Sub New(imageComponent As ImageComponent)
            Me.InitializeComponent()
            ' Hands the group box to the Editor base so its header can collapse the panel.
            Me.GroupBox = Me.GroupBox1
            _ImageComponent = imageComponent

            ListItemUtil.AddItem(Of ImageComponent.ImageSrc)(Me.SourceComboBox.Items, "Image Fixe", ImageComponent.ImageSrc.Fixed)
            ListItemUtil.AddItem(Of ImageComponent.ImageSrc)(Me.SourceComboBox.Items, "Produit Photo", ImageComponent.ImageSrc.Produit)
            ListItemUtil.AddItem(Of ImageComponent.ImageSrc)(Me.SourceComboBox.Items, "Recette Photo Principale", ImageComponent.ImageSrc.Recette)
            ListItemUtil.SetSelectedValue(Of ImageComponent.ImageSrc)(Me.SourceComboBox, Me.ImageComponent.ImageSource)

            GUI.Util.SetDropDownWidth(Me.SourceComboBox, 5)

            Me.FailByDefaultCheckBox.Checked = Me.ImageComponent.FailByDefault

            Me.RefreshControls()
        End Sub

        Private Sub RefreshControls()
            ' Failing by default only makes sense for database sources, so the check box is
            ' disabled for a fixed image.
            Me.FailByDefaultCheckBox.Enabled = Me.ImageComponent.ImageSource <> ImageComponent.ImageSrc.Fixed
            Me.ImageLabel.Text = If(Me.FailByDefaultCheckBox.Enabled, "Image par défaut:", "Image:")
            ' Unchecking here raises CheckedChanged, which resets FailByDefault and runs
            ' RefreshControls once more; that second pass changes nothing further.
            If Not Me.FailByDefaultCheckBox.Enabled Then Me.FailByDefaultCheckBox.Checked = False
            ' When loading throws instead of falling back, the default image is never shown, so
            ' browsing is disabled; for example, source Produit with the box checked disables both
            ' Browse and Clear.
            Me.BrowseButton.Enabled = Not Me.FailByDefaultCheckBox.Checked
            Me.ClearButton.Enabled = Me.BrowseButton.Enabled And Not Me.ImageComponent.Image.IsNull
        End Sub

        Private Sub SourceComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SourceComboBox.SelectedIndexChanged
            Me.ImageComponent.ImageSource = ListItemUtil.GetSelectedValue(Of ImageComponent.ImageSrc)(Me.SourceComboBox)
            Me.RefreshControls()
        End Sub

        Private Sub BrowseButton_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click
            BrowseImageDialog.ShowDialog()
        End Sub

        Private Sub BrowseImageDialog_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles BrowseImageDialog.FileOk
            Try
                ' Reading the bytes into memory first leaves the file free; on failure the
                ' previous image stays and the user sees the error message.
                Me.ImageComponent.Image = Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(Me.BrowseImageDialog.FileName)))
                Me.RefreshControls()
            Catch ex As Exception
                MsgBox("Erreur: impossible d'ouvrir l'image spécifiée: " & ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End Sub

        Private Sub FailByDefaultCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles FailByDefaultCheckBox.CheckedChanged
            ' Guards against the event firing before _ImageComponent is assigned in the
            ' constructor.
            If Me.ImageComponent IsNot Nothing Then
                Me.ImageComponent.FailByDefault = Me.FailByDefaultCheckBox.Checked
                Me.RefreshControls()
            End If
        End Sub

        Private Sub ClearButton_Click(sender As Object, e As EventArgs) Handles ClearButton.Click
            If Me.ImageComponent IsNot Nothing Then
                ' With no image, ToXml writes no content, and Clear becomes disabled after the
                ' refresh.
                Me.ImageComponent.Image = Nothing
                Me.RefreshControls()
            End If
        End Sub
    End Class
End Namespace
