' Searches suppliers by name or number and exposes the chosen one as a ListItem keyed by the
' supplier Guid. Typing at least two characters refills the ListView from the Fournisseur table,
' with each row tagged by its ID. Selection changes and double-clicks are forwarded through
' RaiseEvent_SelectedItemChanged and RaiseEvent_SelectionMade. Reading or writing SelectedItem
' resolves the Guid against the database, so each access opens a database context.
Partial Public Class RechercheFournisseur

#Region "Properties"
    Private Class FournisseurListItem
        Inherits ListItem(Of Guid)

        Public Sub New(fournisseur As Database.Fournisseur)
            MyBase.New(fournisseur.Nom, fournisseur.FournisseurID)
        End Sub

    End Class

    Public Overrides ReadOnly Property Items As System.Collections.IEnumerable
        Get
            Using Database.Context.OpenBrivorioDB(False)
                ' ToArray runs the query inside the Using block, before the context is closed.
                Return (From f In Database.Fournisseur.Table
                       Select New FournisseurListItem(f)).ToArray()
            End Using
        End Get
    End Property

    Public Overrides Property SelectedItem As Object
        Get
            If ListView.SelectedItems.Count = 0 Then
                Return Nothing
            End If

            ' The Tag holds the FournisseurID stored by RefreshResults; only the first selected
            ' row is used and is re-read from the database.
            Dim fournisseurID = DirectCast(ListView.SelectedItems(0).Tag, Guid)
            Return Database.Context.OpenBrivorioDB(Of FournisseurListItem)(
                Function() New FournisseurListItem(Database.Fournisseur.GetByFournisseurID(fournisseurID)))
        End Get
        Set(value As Object)
            Dim item As ListItem(Of Guid) = value
            If item Is Nothing Then
                SearchTextBox.Clear()
                Exit Property
            End If

            Using Database.Context.OpenBrivorioDB(False)
                Dim membre = Database.Fournisseur.GetByFournisseurID(item.Value)
                SearchTextBox.Text = membre.Nom

                ' Setting the text above already fired RefreshResults, so the list has been
                ' rebuilt from this name; the row is selected only if it is listed.
                Dim index = ListView.Items.Cast(Of ListViewItem).IndexOf(Function(i) i.Tag.Equals(membre.FournisseurID))
                If index >= 0 Then ListView.SelectedIndices.Add(index)
            End Using
        End Set
    End Property
#End Region

#Region "Constructors"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Methods"
    Private Sub RefreshResults() Handles SearchTextBox.TextChanged
        ListView.Items.Clear()
        ' Fewer than two characters leaves the list empty; for example, "a" shows nothing, while
        ' "ab" matches any name or number containing AB in any case.
        If SearchTextBox.Text.Length < 2 Then Exit Sub
        Using Database.Context.OpenBrivorioDB(False)
            For Each fournisseur In Database.Fournisseur.Table
                Dim lackNumero As Boolean = Not fournisseur.Numero.ToUpper.Contains(SearchTextBox.Text.ToUpper())
                ' A supplier is skipped only when both its name and its number lack the text.
                If (Not fournisseur.Nom.ToUpper().Contains(SearchTextBox.Text.ToUpper())) And lackNumero Then Continue For
                Dim newitem As New ListViewItem()
                ' ID in the Tag
                newitem.Tag = fournisseur.FournisseurID
                ' Numero in col. 1
                newitem.Text = fournisseur.Numero

                ' Nom in col. 2
                newitem.SubItems.Add(fournisseur.Nom)

                ListView.Items.Add(newitem)
            Next
        End Using
    End Sub
#End Region

#Region "Events"

    Private Sub RechercheMembre_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetColumnProportionsDynamic(ListView, 1, 3)
    End Sub

    Private Sub ListView_DoubleClick() Handles ListView.DoubleClick
        ' A double-click counts as a selection only when exactly one row is selected.
        If ListView.SelectedItems.Count <> 1 Then Exit Sub
        RaiseEvent_SelectionMade()
    End Sub

    Private Sub ListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView.SelectedIndexChanged
        RaiseEvent_SelectedItemChanged()
    End Sub
#End Region

End Class
