Namespace Util
''' <summary>
''' Wraps a List(Of T) and raises ListChanged after each change made through it. Each event is
''' raised after the inner list has changed, so handlers see the new contents.
''' </summary>
Public Class ObservableList(Of T)
    Implements IList(Of T), IList, IReadOnlyList(Of T)

    ''' <summary>
    ''' The delegate for the event List Changed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Delegate Sub ListChangedEventHandler(sender As Object, e As ListChangedEventArgs(Of T))

    ''' <summary>
    ''' Raised when a change in the list has occured
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ListChanged As ListChangedEventHandler

    ''' <summary>
    ''' Whether to raise a list changed event
    ''' when the value of the item changes
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RaiseItemSet As Boolean = True

    ''' <summary>
    ''' Whether to raise a list changed event
    ''' when two items have been swapped
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RaiseItemSwapped As Boolean = True

    ''' <summary>
    ''' Holds the inner list
    ''' </summary>
    ''' <remarks></remarks>
    Private List As List(Of T)

    ''' <summary>
    ''' Creates an instance of Observable List
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        List = New List(Of T)()
    End Sub

    ''' <summary>
    ''' Creates an instance of Observable List
    ''' </summary>
    ''' <param name="capacity">Initial capacity</param>
    ''' <remarks></remarks>
    Sub New(capacity As Integer)
        List = New List(Of T)(capacity)
    End Sub

    ''' <summary>
    ''' Creates an instance of Observable List
    ''' </summary>
    ''' <param name="collection">Initial items</param>
    ''' <remarks></remarks>
    Sub New(collection As IEnumerable(Of T))
        List = New List(Of T)(collection)
    End Sub


    ''' <summary>
    ''' Gets or sets an item in the list
    ''' </summary>
    ''' <param name="index">The position of the item</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Default Property Item(index As Integer) As T Implements IList(Of T).Item
        Get
            Return List(index)
        End Get
        Set(value As T)
            ' Read first so an index out of range throws before anything changes, and so the event
            ' can carry the old item.
            Dim oldItem = List(index)
            If Me.RaiseItemSet Then
                List(index) = value

                RaiseEvent ListChanged(Me, New ListChangedEventArgs(Of T)(
                    action:=ListChangedAction.ItemSet,
                    index:=index,
                    oldItem:=oldItem,
                    newItem:=value
                ))
            Else
                ' With RaiseItemSet off, a set is reported as ItemRemoved followed by ItemAdded at
                ' the same index.
                Me.RemoveAt(index)
                Me.Insert(index, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the number of items within the list
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Count As Integer Implements ICollection(Of T).Count
        Get
            Return List.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns whether this instance of List is Read-Only
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of T).IsReadOnly
        Get
            Return CType(List, ICollection(Of T)).IsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Adds an item to the list
    ''' </summary>
    ''' <param name="Item">The item to add</param>
    ''' <remarks></remarks>
    Public Sub Add(Item As T)
        ' Goes through Insert, so appending raises ItemAdded with an index equal to the previous
        ' Count.
        Insert(Count, Item)
    End Sub

    ''' <summary>
    ''' Inserts an item
    ''' </summary>
    ''' <param name="index">The position of the item</param>
    ''' <param name="item">The item to insert</param>
    ''' <remarks></remarks>
    Public Sub Insert(index As Integer, item As T) Implements IList(Of T).Insert
        List.Insert(index, item)

        RaiseEvent ListChanged(Me, New ListChangedEventArgs(Of T)(
            action:=ListChangedAction.ItemAdded,
            index:=index,
            newItem:=item
        ))
    End Sub

    ''' <summary>
    ''' Removes all items in the list
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear() Implements ICollection(Of T).Clear
        ' Removes from the end, one ItemRemoved per item, with indices from Count - 1 down to 0.
        ' An empty list raises nothing.
        While Count > 0
            RemoveAt(Count - 1)
        End While
    End Sub

    ''' <summary>
    ''' Copies the entire Observable List forward into the one dimensional array, 
    ''' starting at the beginning of the target array.
    ''' </summary>
    ''' <param name="array">The one dimensional array to copy to.</param>
    ''' <param name="arrayIndex">The zero-based index in the target array at which copying should begin.</param>
    ''' <remarks></remarks>
    Public Sub CopyTo(array() As T, arrayIndex As Integer) Implements ICollection(Of T).CopyTo
        List.CopyTo(array, arrayIndex)
    End Sub

    ''' <summary>
    ''' Returns whether the given item exists within list
    ''' </summary>
    ''' <param name="item">The item to scan for</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Contains(item As T) As Boolean Implements ICollection(Of T).Contains
        Return List.Contains(item)
    End Function

    ''' <summary>
    ''' Removes the given item in the list
    ''' </summary>
    ''' <param name="item">The item to remove</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Remove(item As T) As Boolean Implements ICollection(Of T).Remove
        ' Only the first match is removed. A missing item returns False without raising an event.
        Dim index = IndexOf(item)
        If index < 0 Then Return False
        RemoveAt(index)
        Return True
    End Function

    ''' <summary>
    ''' Returns an enumerator
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        ' The inner list's enumerator is returned, so changing the list while enumerating throws.
        Return List.GetEnumerator()
    End Function
    ''' <summary>
    ''' Returns an enumerator
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function System_Collections_IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return List.GetEnumerator()
    End Function

    ''' <summary>
    ''' Removes the item at the given index
    ''' </summary>
    ''' <param name="index">The position of the item to remove</param>
    ''' <remarks></remarks>
    Public Sub RemoveAt(index As Integer) Implements IList(Of T).RemoveAt
        ' Read before removal so the event can carry the removed item.
        Dim oldItem = List(index)
        List.RemoveAt(index)

        RaiseEvent ListChanged(Me, New ListChangedEventArgs(Of T)(
            action:=ListChangedAction.ItemRemoved,
            index:=index,
            oldItem:=oldItem,
            newItem:=Nothing
        ))
    End Sub

    ''' <summary>
    ''' Swaps the positions of the two items within the list
    ''' </summary>
    ''' <param name="index1">Position of first item</param>
    ''' <param name="index2">Position of second item</param>
    ''' <remarks></remarks>
    Public Sub Swap(index1 As Integer, index2 As Integer)
        If Me.RaiseItemSwapped Then
            Util.Swap(Of T)(List(index1), List(index2))

            ' OldItem and NewItem are read after the swap. OldItem is what now sits at index2, and
            ' NewItem is what now sits at index1.
            RaiseEvent ListChanged(Me, New ListChangedEventArgs(Of T)(
                action:=ListChangedAction.ItemSwapped,
                index:=index1,
                index2:=index2,
                oldItem:=List(index2),
                newItem:=List(index1)
            ))
        Else
            ' Goes through the Item property, so any write made here raises the Item setter's
            ' events instead of a single ItemSwapped.
            Util.Swap(Of T)(Me.Item(index1), Me.Item(index2))
        End If
    End Sub

    ''' <summary>
    ''' Returns the position of the given item
    ''' </summary>
    ''' <param name="item">The item to scan for</param>
    ''' <returns>Returns -1 if item cannot be found</returns>
    ''' <remarks></remarks>
    Public Function IndexOf(item As T) As Integer Implements IList(Of T).IndexOf
        Return List.IndexOf(item)
    End Function

#Region "Explicit Interface Implementations"

    Public Sub CopyTo(array As Array, index As Integer) Implements ICollection.CopyTo
        ' Only a T() array is accepted. Other array types throw InvalidCastException.
        List.CopyTo(DirectCast(array, T()), index)
    End Sub

    Private Property ObservableList_Item(index As Integer) As Object Implements IList.Item
        Get
            Return Me.Item(index)
        End Get
        Set(value As Object)
            Me.Item(index) = DirectCast(value, T)
        End Set
    End Property

    Private ReadOnly Property ReadOnlyList_Item(index As Integer) As T Implements IReadOnlyList(Of T).Item
        Get
            Return CType(List, IReadOnlyList(Of T))(index)
        End Get
    End Property

    Public Function IndexOf(value As Object) As Integer Implements IList.IndexOf
        ' A value of another type throws InvalidCastException instead of returning -1.
        Return List.IndexOf(DirectCast(value, T))
    End Function

    Public Function Contains(value As Object) As Boolean Implements IList.Contains
        ' A value of another type throws InvalidCastException instead of returning False.
        Return List.Contains(DirectCast(value, T))
    End Function

    Public Sub Insert(index As Integer, value As Object) Implements IList.Insert
        Insert(index, DirectCast(value, T))
    End Sub

    Public ReadOnly Property IsFixedSize As Boolean Implements IList.IsFixedSize
        Get
            Return CType(List, IList).IsFixedSize
        End Get
    End Property

    Private ReadOnly Property ObservableList_IsReadOnly As Boolean Implements IList.IsReadOnly
        Get
            Return CType(List, IList).IsReadOnly
        End Get
    End Property

    Private ReadOnly Property ObservableList_Count As Integer Implements ICollection.Count
        Get
            Return CType(List, ICollection).Count
        End Get
    End Property

    Private ReadOnly Property ReadOnlyCollection_Count As Integer Implements IReadOnlyCollection(Of T).Count
        Get
            Return CType(List, IReadOnlyCollection(Of T)).Count
        End Get
    End Property

    Public Sub Remove(value As Object) Implements IList.Remove
        ' The Boolean result of the typed Remove is dropped.
        Remove(DirectCast(value, T))
    End Sub

    Public ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
        Get
            Return CType(List, ICollection).SyncRoot
        End Get
    End Property

    Public ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
        Get
            Return CType(List, ICollection).IsSynchronized
        End Get
    End Property

    ''' <summary>
    ''' Adds an item to the list
    ''' </summary>
    ''' <param name="item">The item to add</param>
    ''' <remarks></remarks>
    Private Sub Collection_Add(item As T) Implements ICollection(Of T).Add
        Add(item)
    End Sub

    Public Function Add(value As Object) As Integer Implements System.Collections.IList.Add
        Add(DirectCast(value, T))
        ' Add always appends, so the new item's index is Count - 1.
        Return Count - 1
    End Function

    ''' <summary>
    ''' Removes all items in the list
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ObservableList_Clear() Implements System.Collections.IList.Clear
        Clear()
    End Sub

    ''' <summary>
    ''' Removes the item at the given index
    ''' </summary>
    ''' <param name="index">The position of the item to remove</param>
    ''' <remarks></remarks>
    Private Sub ObservableList_RemoveAt(index As Integer) Implements System.Collections.IList.RemoveAt
        RemoveAt(index)
    End Sub

#End Region

End Class
End Namespace
