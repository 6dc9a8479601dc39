''' <summary>
''' A combo box of ListItem entries in which the user types to search: the typed text completes to
''' the matching entries.
''' </summary>
Public Class SearchableComboBox
    Inherits ComboBox

    Public Sub New()
        DropDownStyle = ComboBoxStyle.DropDown
        AutoCompleteMode = AutoCompleteMode.SuggestAppend
        AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>The value of the selected ListItem, or Nothing.</summary>
    Public Shadows ReadOnly Property SelectedValue As Object
        Get
            Return TryCast(SelectedItem, ListItem)?.Value
        End Get
    End Property
End Class
