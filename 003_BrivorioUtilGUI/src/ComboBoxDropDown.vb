''' <summary>
''' Abstract user control whose subclasses supply Items and SelectedItem and call the protected
''' raisers to signal a changed selection or a finished choice to a hosting button.
''' </summary>
Public MustInherit Class ComboBoxDropDown
    Inherits UserControl

    Event SelectionMade(sender As ComboBoxDropDown)
    Protected Sub RaiseEvent_SelectionMade()
        RaiseEvent SelectionMade(Me)
    End Sub

    Event SelectedItemChanged(sender As ComboBoxDropDown)
    Protected Sub RaiseEvent_SelectedItemChanged()
        RaiseEvent SelectedItemChanged(Me)
    End Sub

    Public MustOverride ReadOnly Property Items As IEnumerable

    Public MustOverride Property SelectedItem As Object

End Class
