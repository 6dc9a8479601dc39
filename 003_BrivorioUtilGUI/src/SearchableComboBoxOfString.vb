''' <summary>
''' A searchable combo box whose value is a string: the selected ListItem's value, or the typed text
''' when nothing is selected. Setting it selects a matching item or else writes the text, and
''' SelectedValueChanged fires only when that string differs from the last one seen.
''' </summary>
Public Class SearchableComboBoxOfString
    Inherits SearchableComboBox

    Public Event SelectedValueChanged()
    Private LastValue As String = Nothing

    Public Shadows Property SelectedValue() As String
        Get
            If Not ListItemUtil.HasSelectedItem(Me) Then Return Me.Text
            Return DirectCast(DirectCast(Me.SelectedItem, ListItem).Value, String)
        End Get
        Set(ByVal value As String)
            Dim itemList = Me.Items
            Me.SelectedItem = If(itemList Is Nothing, Nothing, ListItemUtil.FindListItem(itemList, value))
            If Me.SelectedItem Is Nothing Then Me.Text = value
        End Set
    End Property

    Private Sub CheckValueChanged() Handles MyBase.SelectedIndexChanged, MyBase.TextChanged
        Dim newValue = Me.SelectedValue
        If newValue <> LastValue Then
            RaiseEvent SelectedValueChanged()
        End If
        LastValue = newValue
    End Sub

End Class
