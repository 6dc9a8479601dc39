Imports System.Runtime.CompilerServices

''' <summary>
''' Fills ComboBox, ListBox and ComboBoxButton controls with ListItem entries and reads or sets
''' their selection by value.
''' </summary>
Public Module ListItemUtil

    <Extension()>
    Public Sub AddItem(items As IList, name As String, value As Object)
        ' Adds a plain ListItem. Any IList works, such as ComboBox.Items or ListBox.Items.
        items.Add(New ListItem(name, value))
    End Sub

    <Extension()>
    Public Sub AddItem(Of T)(items As IList, name As String, value As T)
        ' The generic overload stores a ListItem(Of T), whose typed Value reads back as T.
        items.Add(New ListItem(Of T)(name, value))
    End Sub

    ''' <summary>The first item whose value equals the given value, or Nothing.</summary>
    Public Function FindListItem(items As IEnumerable, value As Object) As ListItem
        ' Entries that are not ListItem are skipped. With duplicate values, the first one wins.
        ' Object.Equals also matches Nothing, so a Nothing value finds an item that holds Nothing.
        ' Boxed values must have the same type: an Integer 1 does not find an item that holds a
        ' Long 1.
        Return items.OfType(Of ListItem)().FirstOrDefault(Function(i) Object.Equals(i.Value, value))
    End Function

    Private Function ValueOf(Of T)(item As Object) As T
        ' No selection gives Nothing converted to T, which is 0 for numeric types.
        If item Is Nothing Then Return Nothing
        ' A selected item that is not a ListItem makes DirectCast throw. HasSelectedItem tells the
        ' two cases apart beforehand.
        Return CType(DirectCast(item, ListItem).Value, T)
    End Function

    <Extension()>
    Public Function GetSelectedValue(Of T)(control As ComboBox) As T
        Return ValueOf(Of T)(control.SelectedItem)
    End Function

    <Extension()>
    Public Function GetSelectedValue(Of T)(control As ListBox) As T
        Return ValueOf(Of T)(control.SelectedItem)
    End Function

    <Extension()>
    Public Function GetSelectedValue(Of T)(control As ComboBoxButton) As T
        Return ValueOf(Of T)(control.SelectedItem)
    End Function

    ''' <summary>Selects the item holding the value; a value not in the list clears the selection.</summary>
    <Extension()>
    Public Sub SetSelectedValue(Of T)(control As ComboBox, value As T)
        control.SelectedItem = FindListItem(control.Items, value)
    End Sub

    <Extension()>
    Public Sub SetSelectedValue(Of T)(control As ListBox, value As T)
        control.SelectedItem = FindListItem(control.Items, value)
    End Sub

    <Extension()>
    Public Sub SetSelectedValue(Of T)(control As ComboBoxButton, value As T)
        ' With no DropDown there are no items to search, so the selection is cleared.
        control.SelectedItem = If(control.DropDown Is Nothing, Nothing, FindListItem(control.DropDown.Items, value))
    End Sub

    <Extension()>
    Public Function HasSelectedItem(control As ComboBox) As Boolean
        ' True only for a ListItem. It is false for no selection and for any other object in the
        ' list.
        Return TypeOf control.SelectedItem Is ListItem
    End Function

    <Extension()>
    Public Function HasSelectedItem(control As ListBox) As Boolean
        Return TypeOf control.SelectedItem Is ListItem
    End Function

    <Extension()>
    Public Function HasSelectedItem(control As ComboBoxButton) As Boolean
        Return TypeOf control.SelectedItem Is ListItem
    End Function
End Module
