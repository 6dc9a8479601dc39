' Extension helpers for Windows Forms controls that keep no state of their own beyond the handlers
' they attach. The sorting helper pairs a ListViewColumnSorter with a click handler that re-sorts.
' Both proportion overloads gather the current widths and the usable width, then let
' AdjustColumnWidths split the space; the Dynamic variants apply it again on every resize. Both
' commit overloads route the grid's dirty-state events to CommitImmediately.
Imports System.Runtime.CompilerServices
Imports Brivorio.Util.EnumerableUtil
Imports Brivorio.Database
Imports Brivorio.Configuration
Public Module Util
    <Extension()>
    Public Sub SetColumnSorter(listView As ListView)
        listView.ListViewItemSorter = New ListViewColumnSorter()
        AddHandler listView.ColumnClick, AddressOf ListView_ColumnClick
    End Sub

    Private Sub ListView_ColumnClick(sender As Object, e As ColumnClickEventArgs)
        Dim listView As ListView = CType(sender, ListView)
        ' The cast expects the sorter installed by SetColumnSorter; a ListView with another sorter
        ' type fails here.
        Dim sorter As ListViewColumnSorter = CType(listView.ListViewItemSorter, ListViewColumnSorter)

        ' Clicking the same column toggles direction, and the initial None becomes Ascending. For
        ' example, a fresh sorter (column 0, None) clicked on column 0 goes Ascending, then
        ' Descending; a different column always starts Ascending.
        If e.Column = sorter.Column Then
            If sorter.Order = SortOrder.Ascending Then
                sorter.Order = SortOrder.Descending
            Else
                sorter.Order = SortOrder.Ascending
            End If
        Else
            sorter.Column = e.Column
            sorter.Order = SortOrder.Ascending
        End If
        listView.Sort()
    End Sub

    ''' <summary>
    ''' Scheme 0 keeps a column's width and takes it off the target; nonzero entries share the rest
    ''' in proportion, rounded down by integer division. For example, widths {50,100,100}, scheme
    ''' {0,1,3} and target 450 give colSum 4, target 400 and result {50,100,300}. Columns past the
    ''' scheme's end keep their width but are not taken off the target, and an all-zero scheme never
    ''' divides.
    ''' </summary>
    Private Function AdjustColumnWidths(initialWidths() As Integer, columnScheme() As Integer, targetWidth As Integer) As Integer()
        Dim colSum As Integer = columnScheme.Sum()
        targetWidth -= initialWidths.Select(Function(w, i)
                                                Return If(i < columnScheme.Length AndAlso columnScheme(i) = 0, w, 0)
                                            End Function).Sum()
        Return initialWidths.Select(Function(w, i)
                                        Return If(i < columnScheme.Length AndAlso columnScheme(i) <> 0, columnScheme(i) * targetWidth \ colSum, w)
                                    End Function).ToArray()
    End Function

    <Extension()>
    Public Sub SetColumnProportions(source As ListView, ParamArray columnScheme() As Integer)
        Dim initWidths As Integer() = source.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Width).ToArray()
        Dim targetWidth = source.Width - SystemInformation.VerticalScrollBarWidth - 5 ' 5 seems to be about right (determined empirically)

        Dim adjWidths As Integer() = AdjustColumnWidths(initWidths, columnScheme, targetWidth)
        ' Each header's Index selects its width, matching the order initWidths was built in.
        ForEach(source.Columns.Cast(Of ColumnHeader)(), Sub(c) c.Width = adjWidths(c.Index))
    End Sub

    <Extension()>
    Public Sub SetColumnProportions(source As DataGridView, ParamArray columnScheme() As Integer)
        ' Hidden columns are skipped, so scheme entries map onto visible columns in collection
        ' order.
        Dim columns = source.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible)
        ' Visible row headers take part of the grid's width, so their width is removed.
        Dim targetWidth = source.Width - If(source.RowHeadersVisible, source.RowHeadersWidth, 0) - SystemInformation.VerticalScrollBarWidth - 5 ' 5 seems to be about right (determined empirically)

        Dim adjWidths As Integer() = AdjustColumnWidths(columns.Select(Function(c) c.Width).ToArray(), columnScheme, targetWidth)
        ForEach(columns, Sub(c, i) c.Width = adjWidths(i))
    End Sub

    <Extension()>
    Public Sub SetColumnProportionsDynamic(source As ListView, ParamArray columnScheme() As Integer)
        source.SetColumnProportions(columnScheme)
        ' The lambda keeps the same scheme and reapplies it whenever the control is resized.
        AddHandler source.SizeChanged, Sub() source.SetColumnProportions(columnScheme)
    End Sub

    <Extension()>
    Public Sub SetColumnProportionsDynamic(source As DataGridView, ParamArray columnScheme() As Integer)
        source.SetColumnProportions(columnScheme)
        AddHandler source.SizeChanged, Sub() source.SetColumnProportions(columnScheme)
    End Sub

    <Extension()>
    Public Sub SetDropDownWidth(source As ComboBox, Optional margin As Integer = 5)
        For Each item In source.Items
            Dim width = TextRenderer.MeasureText(source.GetItemText(item), source.Font).Width
            width += margin
            ' DropDownWidth only grows to fit the widest item plus margin and never shrinks below
            ' its current value.
            If width > source.DropDownWidth Then source.DropDownWidth = width
        Next
    End Sub

    <Extension()>
    Public Function SelectedIndex(source As ListView) As Integer
        ' With several items selected, only the first selected index is returned; -1 means nothing
        ' is selected.
        Return If(source.SelectedIndices.Count = 0, -1, source.SelectedIndices(0))
    End Function

    <Extension()>
    Public Sub SetCommitImmediately(source As DataGridView)
        AddHandler source.CurrentCellDirtyStateChanged, AddressOf CommitImmediately
    End Sub

    <Extension()>
    Public Sub SetCommitImmediately(source As DataGridViewColumn)
        Dim grid As DataGridView = source.DataGridView
        AddHandler grid.CurrentCellDirtyStateChanged, Sub(sender As Object, e As EventArgs)
                                                          ' Only edits in this column's current cell are
                                                          ' committed at once; other columns keep the grid's
                                                          ' normal commit timing.
                                                          If grid.CurrentCell IsNot Nothing AndAlso grid.CurrentCell.ColumnIndex = source.Index Then CommitImmediately(sender, e)
                                                      End Sub
    End Sub

    Private Sub CommitImmediately(sender As Object, e As EventArgs)
        Dim grid As DataGridView = CType(sender, DataGridView)
        ' Committing on the dirty-state event pushes the value as soon as it changes, not when the
        ' cell is left.
        grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        If grid.CurrentCell IsNot Nothing AndAlso grid.CurrentCell.EditType Is GetType(DataGridViewTextBoxEditingControl) Then
            ' For text cells, editing restarts without selecting all text, and the caret goes to
            ' the end so typing continues after each commit.
            grid.BeginEdit(False)
            Dim box As TextBox = CType(grid.EditingControl, TextBox)
            box.SelectionStart = box.Text.Length
        End If
    End Sub

    <Extension()>
    Public Sub SetNumeric(source As TextBox)
        ' Every text change strips non-digit characters, so typed or pasted text ends up as digits
        ' only.
        AddHandler source.TextChanged, Sub() source.Text = New String(source.Text.Where(AddressOf Char.IsDigit).ToArray())
    End Sub

    <Extension()>
    Public Sub SetApplicationIcon(form As Form)
        ' First needs an application whose ID equals the configured current ID, and it throws if
        ' none matches.
        form.Icon = ApplicationIcons.GetIcon(Brivorio.Database.Application.Values.First(Function(a) a.ID = Config.CurrentApplicationID))
    End Sub
End Module
