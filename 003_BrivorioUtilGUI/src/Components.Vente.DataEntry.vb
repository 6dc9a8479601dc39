' Product search drop-down whose list is filled by a search that waits 500 ms after typing stops,
' showing products whose number or name contains the typed text, ordered by name. Each row keeps
' its product ID in its Tag. SelectedItem reads that ID back to build a ListItem with the stored
' name. Setting SelectedItem replaces the list with that single product and selects it.
Imports Brivorio.Database
Imports System.Threading
Imports Brivorio.Util.Compatibility

Partial Public Class RechercheProduit
    Inherits ComboBoxDropDown

    ''' <summary>
    ''' Token of the pending delayed search; each new keystroke cancels the previous one.
    ''' </summary>
    Private cancelTokenSource As CancellationTokenSource = Nothing


    Public Overrides ReadOnly Property Items As IEnumerable
        Get
            Throw New NotImplementedException
        End Get
    End Property

    Public Overrides Property SelectedItem As Object
        Get
            If Me.ListView.SelectedItems.Count = 0 Then
                Return Nothing
            Else
                Using Database.Context.OpenBrivorioDB(False)
                    ' The Tag holds the product ID set by AddItem, so the name is loaded from the
                    ' database rather than read from the row.
                    Dim produitID As Guid = Me.ListView.SelectedItems(0).Tag
                    Return New ListItem(Of Guid)(Produit.GetByProduitID(produitID).Nom, produitID)
                End Using
            End If
        End Get
        Set(value As Object)
            Dim li = DirectCast(value, ListItem(Of Guid))
            If NullableUtil.IsNull(li) Then
                Exit Property
            End If

            Using Database.Context.OpenBrivorioDB(False)
                Dim found As Produit = Produit.GetByProduitID(li.Value)
                If NullableUtil.IsNull(found) Then
                    Exit Property
                End If
                ' Clearing first makes the found product the only row, so index 0 selects it.
                ListView.Items.Clear()
                AddItem(found)

                ListView.SelectedIndices.Add(0)
            End Using
        End Set
    End Property

    Private Sub AddItem(prod As Produit)
        Dim li As New ListViewItem
        li.Tag = prod.ProduitID
        li.Text = prod.Numero
        li.SubItems.Add(prod.Nom)

        ListView.Items.Add(li)
    End Sub

    Private Sub RechercheProduit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Column widths 1:3 give the number a quarter and the name three quarters.
        Util.SetColumnProportionsDynamic(Me.ListView, New Integer() {1, 3})
        Util.SetColumnSorter(Me.ListView)
    End Sub

    Private Sub ListView_DoubleClick() Handles ListView.DoubleClick
        If Me.ListView.SelectedItems.Count <> 1 Then
            Exit Sub
        Else
            RaiseEvent_SelectionMade()
        End If
    End Sub

    Private Sub ListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView.SelectedIndexChanged
        RaiseEvent_SelectedItemChanged()
    End Sub

    Private Async Sub RefreshResults() Handles SearchTextBox.TextChanged
        If NullableUtil.IsNotNull(Me.cancelTokenSource) Then
            Me.cancelTokenSource.Cancel()
        End If

        Me.cancelTokenSource = New CancellationTokenSource
        Try
            ' Typing "ab" quickly cancels the wait started by "a", which exits here; only "ab"
            ' runs the search.
            Await Task.Delay(500, Me.cancelTokenSource.Token)
        Catch ex As OperationCanceledException
            Exit Sub
        End Try

        ' The list is cleared before the length check, so one-character or empty text leaves it
        ' empty.
        Me.ListView.Items.Clear()

        If Me.SearchTextBox.Text.Length < 2 Then
            Exit Sub
        End If

        Using Database.Context.OpenBrivorioDB(False)
            For Each prod In From p In Produit.Table Order By p.Nom
                ' The number and the name are both uppercased on both sides.
                Dim hasProduitNumero As Boolean = prod.Numero.ToUpper.Contains(Me.SearchTextBox.Text.ToUpper)
                If (Not prod.Nom.ToUpper.Contains(Me.SearchTextBox.Text.ToUpper) And Not hasProduitNumero) Then
                    Continue For
                End If

                AddItem(prod)
            Next
        End Using
    End Sub
End Class
