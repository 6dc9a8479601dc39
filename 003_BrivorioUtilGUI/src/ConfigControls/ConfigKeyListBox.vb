' Checked-list configuration control whose value is the list of the checked items' values. The
' setter checks exactly those items whose value appears in the given list, and each check change
' raises ValueChanged once the new state is in place.
Namespace ConfigControls
Public Class ConfigKeyListBox
    Public Sub New()
        Me.InitializeComponent()
        AddHandler Me.SizeChanged, AddressOf ResizeListBox
        AddHandler Me.CheckedListBox.ItemCheck, AddressOf ListBoxItemCheck
    End Sub

    Public Overrides Property Value As Object
        Get
            ' The element type is the key type's first generic argument, e.g. a List(Of Integer)
            ' key yields a new List(Of Integer), and with no key it falls back to List(Of Object).
            Dim type = If(Me.Key?.Type.GenericTypeArguments(0), GetType(Object))
            Dim list = DirectCast(Activator.CreateInstance(GetType(List(Of )).MakeGenericType(type)), IList)

            For Each item As ListItem In Me.CheckedListBox.CheckedItems
                list.Add(item.Value)
            Next

            Return list
        End Get
        Set(ByVal value As Object)
            ' Nothing unchecks every item, while a value that is not an IList throws here.
            Dim list = DirectCast(value, IList)

            For i = 0 To Me.CheckedListBox.Items.Count - 1
                Dim item = DirectCast(Me.CheckedListBox.Items(i), ListItem)
                ' Matching uses Equals, so boxed numbers and strings compare by value rather than
                ' by reference.
                Me.CheckedListBox.SetItemChecked(i, list IsNot Nothing AndAlso list.Cast(Of Object).Any(Function(o) o.Equals(item.Value)))
            Next
        End Set
    End Property

    Public Sub AddItem(name As String, value As Object)
        Me.CheckedListBox.Items.Add(New ListItem(name, value))
    End Sub

    Private Sub ResizeListBox(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.CheckedListBox.Size = Me.Size - New Size(6, 6)
    End Sub
    Private Sub ListBoxItemCheck(sender As Object, e As EventArgs)
        ' ItemCheck fires before the item's state changes, so ValueChanged is deferred with
        ' BeginInvoke until Value can report the new state.
        Me.BeginInvoke(DirectCast(AddressOf Me.RaiseEvent_ValueChanged, Windows.Forms.MethodInvoker))
    End Sub
End Class
End Namespace
