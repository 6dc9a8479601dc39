' Edits an InfoTextComponent's info list: a list box mirrors the infos, a combo box sets the
' selected info's type, and a table shows that info's configuration controls. Every list change
' raises InfosChanged, which rebuilds the list box while keeping the selected index, so the
' buttons change the model first and then adjust the selection. Choosing a row sets the combo to
' that row's type, and a type change replaces the info and rebuilds the table.
Namespace Etiquette
	Public Class InfoTextEditor
		Private WithEvents InfoComponent As InfoTextComponent

		Public Sub New(infoTextComponent As InfoTextComponent)

			InitializeComponent()

			GroupBox = GroupBox1

			InfoTypeComboBox.Enabled = False
			InfoTypeComboBox.DropDown = New InfoDropDown

			Me.InfoComponent = infoTextComponent

			RefreshInfos()
		End Sub

		Private Sub RefreshInfos() Handles InfoComponent.InfosChanged
			Dim index = InfosListBox.SelectedIndex

			InfosListBox.Items.Clear()
			For Each info In InfoComponent.Infos
				InfosListBox.Items.Add(info.DisplayName)
			Next

			' Restores the previous selection when it is still in range; an index of -1 also
			' passes and leaves nothing selected.
			If index < InfosListBox.Items.Count Then _
				InfosListBox.SelectedIndex = index
		End Sub

		Private Sub InfosListBox_SelectedIndexChanged() Handles InfosListBox.SelectedIndexChanged
			Dim prevItem As ListItem(Of Type) =
				InfoTypeComboBox.SelectedItem

			InfoTypeComboBox.Enabled =
				InfosListBox.SelectedIndex >= 0
			If InfoTypeComboBox.Enabled Then
				InfoTypeComboBox.SetSelectedValue(
				 InfoComponent.Infos(InfosListBox.SelectedIndex).GetType)
			Else
				InfoTypeComboBox.SelectedItem = Nothing
			End If

			' If the combo's selection changed, its SelectedItemChanged handler rebuilds the
			' config rows. When it stayed empty or kept the same type, for example when moving
			' between two fixed-text rows, that handler does not do the rebuild, so it is done
			' here.
			If (InfoTypeComboBox.SelectedItem Is Nothing) = (prevItem Is Nothing) Then
				If prevItem Is Nothing OrElse
				 InfoTypeComboBox.GetSelectedValue(Of Type)() = prevItem.Value Then _
					RefreshConfigControls()
				' Otherwise, we will handle it on InfoTypeComboBox_SelectedIndexChanged
			End If
		End Sub

		Private Sub InfoTypeComboBox_SelectedIndexChanged() Handles InfoTypeComboBox.SelectedItemChanged
			ClearConfigControls()

			If InfoTypeComboBox.SelectedItem Is Nothing Then Return

			Dim index = InfosListBox.SelectedIndex

			' Replaces the info only when the type really differs, so selecting a row, which sets
			' the combo to that row's own type, keeps the row's configuration.
			If InfoComponent.Infos(index).GetType <>
			   InfoTypeComboBox.GetSelectedValue(Of Type)() Then
				InfoComponent.Infos(index) =
					ReflectionUtil.CreateInstance(Of InfoTypes.Info)(InfoTypeComboBox.GetSelectedValue(Of Type)())
			End If

			RefreshConfigControls()
		End Sub

		Private Sub ClearConfigControls()
			' The labels in column 0 belong to this editor; the config controls are kept.
			Dim oldControls(TableLayoutPanel1.Controls.Count - 1) As Control
			TableLayoutPanel1.Controls.CopyTo(oldControls, 0)
			For Each ctrl In oldControls
				If TableLayoutPanel1.GetColumn(ctrl) = 0 Then ctrl.Dispose()
			Next
			TableLayoutPanel1.Controls.Clear()
		End Sub

		Private Sub RefreshConfigControls()
			ClearConfigControls()

			' Row indices trail RowCount by two: the first config raises RowCount to 2 and goes in
			' row 0, so one empty row always stays at the bottom.
			TableLayoutPanel1.RowCount = 1
			TableLayoutPanel1.RowStyles.Clear()

			If InfosListBox.SelectedIndex >= 0 Then
				For Each config In InfoComponent.Infos(InfosListBox.SelectedIndex).Config
					With TableLayoutPanel1
						.RowCount += 1
						Dim lbl As New Label With {.Text = config.DisplayName & ":"}
						lbl.AutoSize = True
						lbl.TextAlign = ContentAlignment.MiddleLeft
						lbl.Dock = DockStyle.Fill
						.Controls.Add(lbl, 0, .RowCount - 2)

						config.Control.Dock = DockStyle.Fill
						.Controls.Add(config.Control, 1, .RowCount - 2)
					End With
				Next
			End If
		End Sub

		Private Sub TableLayoutPanel1_SizeChanged() Handles TableLayoutPanel1.SizeChanged
			Me.Height = TableLayoutPanel1.Height + 190

			If Me.Parent IsNot Nothing AndAlso
			 TypeOf Me.Parent Is FlowLayoutPanel Then _
				DirectCast(Me.Parent, FlowLayoutPanel).ScrollControlIntoView(Me)
		End Sub

		Private Sub AddButton_Click(sender As Object, e As EventArgs) Handles AddButton.Click
			InfoComponent.Infos.Add(New InfoTypes.TexteFixe("Texte fixe"))
			InfosListBox.SelectedIndex = InfoComponent.Infos.Count - 1
		End Sub

		Private Sub RemoveButton_Click(sender As Object, e As EventArgs) Handles RemoveButton.Click
			If InfosListBox.SelectedIndex < 0 Then Return

			Dim index = InfosListBox.SelectedIndex
			' Deselecting first clears the combo and the config rows before the item goes, and the
			' list rebuild triggered by RemoveAt then keeps nothing selected.
			InfosListBox.SelectedIndex = -1

			InfoComponent.Infos.RemoveAt(index)
		End Sub

		Private Sub DownButton_Click(sender As Object, e As EventArgs) Handles DownButton.Click
			If InfosListBox.SelectedIndex < 0 OrElse
			 InfosListBox.SelectedIndex = InfoComponent.Infos.Count - 1 Then Return

			Swap(InfosListBox.SelectedIndex, InfosListBox.SelectedIndex + 1)

			' The rebuild after the swap keeps the old index, so the selection is moved here to
			' follow the item.
			InfosListBox.SelectedIndex += 1
		End Sub

		Private Sub UpButton_Click(sender As Object, e As EventArgs) Handles UpButton.Click
			If InfosListBox.SelectedIndex <= 0 Then Return

			Swap(InfosListBox.SelectedIndex, InfosListBox.SelectedIndex - 1)

			InfosListBox.SelectedIndex -= 1
		End Sub

		Private Sub Swap(index1 As Integer, index2 As Integer)
			Dim info = InfoComponent.Infos(index1)
			InfoComponent.Infos(index1) = InfoComponent.Infos(index2)
			InfoComponent.Infos(index2) = info
		End Sub
	End Class
End Namespace
