' A member search control: typing two or more characters refills the list view with members whose
' number or name contains the text, ignoring case, and each row's Tag holds the member ID. Items
' and SelectedItem expose members as list items that pair a "name - number" label with that ID.
' Both read the database afresh on each call. Selection changes and double-clicks on a single row
' raise the base control's events.
Imports Brivorio.Extensions
Imports Brivorio.Database

Public Class RechercheMembre

	Private Class MembreListItem
		Inherits ListItem(Of Guid)
		Public Sub New(m As Membre)
			MyBase.New($"{m.Nom} - {m.Numero}", m.MembreID)
		End Sub
	End Class

	Public Overrides ReadOnly Property Items As System.Collections.IEnumerable
		Get
			Using Context.OpenBrivorioDB(False)
				Return (From m In Membre.Table Select New MembreListItem(m)).ToArray()
			End Using
		End Get
	End Property

	Public Overrides Property SelectedItem As Object
		Get
			If Me.ListView.SelectedItems.Count = 0 Then Return Nothing
			Dim id As Guid = Me.ListView.SelectedItems(0).Tag
			' The ID in the selected row's Tag is looked up again, so the returned label reflects
			' the current database rather than the row text.
			Return Context.OpenBrivorioDB(Function() New MembreListItem(Membre.GetByMembreID(id)))
		End Get
		Set(ByVal value As Object)
			Dim item = DirectCast(value, ListItem(Of Guid))
			If item Is Nothing Then
				Me.SearchTextBox.Clear()
			Else
				Using Context.OpenBrivorioDB(False)
					Dim m = Membre.GetByMembreID(item.Value)
					' Setting the text fires RefreshResults, which rebuilds the list first. The
					' member's row is then selected only if that rebuilt list contains its ID.
					Me.SearchTextBox.Text = m.Nom
					Dim listViewItemIndex = Me.ListView.Items.Cast(Of ListViewItem).IndexOf(Function(i) i.Tag.Equals(m.MembreID))
					If listViewItemIndex < 0 Then Return
					Me.ListView.SelectedIndices.Add(listViewItemIndex)
				End Using
			End If
		End Set
	End Property

	Private Sub RefreshResults() Handles SearchTextBox.TextChanged
		ListView.Items.Clear()
		' With fewer than two characters the list stays empty.
		If Me.SearchTextBox.Text.Length >= 2 Then
			Using Context.OpenBrivorioDB(False)
				For Each m In Membre.Table
					' The name and the number are both uppercased on both sides.
					Dim membreByNum As Boolean = m.Numero.ToUpper.Contains(Me.SearchTextBox.Text.ToUpper())

					If m.Nom.ToUpper.Contains(Me.SearchTextBox.Text.ToUpper()) = False And membreByNum = False Then
						Continue For
					End If

					Dim oListViewItem As New ListViewItem()
					oListViewItem.Tag = m.MembreID
					oListViewItem.Text = m.Numero
					oListViewItem.SubItems.Add(m.Nom)

					ListView.Items.Add(oListViewItem)
				Next
			End Using
		End If
	End Sub

	Private Sub RechercheMembre_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		SetColumnProportionsDynamic(ListView, {1, 3})
	End Sub

	Private Sub ListView_DoubleClick() Handles ListView.DoubleClick
		If Me.ListView.SelectedItems.Count = 1 Then
			RaiseEvent_SelectionMade()
		End If
	End Sub


	Private Sub ListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView.SelectedIndexChanged
		RaiseEvent_SelectedItemChanged()
	End Sub
End Class
