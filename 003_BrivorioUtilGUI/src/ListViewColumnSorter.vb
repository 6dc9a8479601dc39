''' <summary>
''' Sorts ListView items by the text of one subitem column, compared case-insensitively, with the
''' result negated for Descending. It starts at column 0 with order None, and None makes every pair
''' compare equal. The column-click handler in Util sets Column and Order, then calls Sort.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer
    Private _Column As Integer
    Private _Order As SortOrder
    Public Sub New()
        ' default to no sorting
        Column = 0
        Order = SortOrder.None
    End Sub

    Public Property Column() As Integer
        Get
            Return _Column
        End Get
        Set(ByVal value As Integer)
            _Column = value
        End Set
    End Property

    Public Property Order() As SortOrder
        Get
            Return _Order
        End Get
        Set(ByVal value As SortOrder)
            _Order = value
        End Set
    End Property

    Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare
        If Order = SortOrder.None Then Return 0

        Dim listViewX As ListViewItem = CType(x, ListViewItem)
        Dim listViewY As ListViewItem = CType(y, ListViewItem)

        Dim compareResult As Integer = New CaseInsensitiveComparer().Compare(listViewX.SubItems(Column).Text, listViewY.SubItems(Column).Text)

        If Order = SortOrder.Descending Then compareResult = -compareResult

        Return compareResult
    End Function
End Class
