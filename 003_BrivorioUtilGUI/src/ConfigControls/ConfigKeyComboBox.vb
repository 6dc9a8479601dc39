' Configuration drop-downs holding name/value ListItem pairs, where Value reads and selects by the
' stored value and any selection change raises ValueChanged. The enum variant refills its items
' from the key's enum type each time the key changes.
Imports Brivorio.Util.GUI.ConfigControls

Namespace ConfigControls
Public Class ConfigKeyComboBox

    Public Sub New()
        Me.InitializeComponent()

        AddHandler Me.SizeChanged, AddressOf ResizeComboBox
        AddHandler Me.ComboBox.SelectedIndexChanged, Sub() RaiseEvent_ValueChanged()
    End Sub

    Public Overrides Property Value As Object
        Get
            ' Returns the value carried by the selected entry rather than its display name, or
            ' Nothing when no entry is selected.
            Return If(Me.ComboBox.SelectedItem IsNot Nothing, Me.ComboBox.SelectedItem.Value, Nothing)
        End Get
        Set(value As Object)
            If value IsNot Nothing Then
                ' Linear scan using a late-bound = comparison, where the first matching item wins
                ' and selecting it raises SelectedIndexChanged and so ValueChanged.
                For Each obj In Me.ComboBox.Items
                    If obj.Value = value Then
                        Me.ComboBox.SelectedItem = obj
                        Return
                    End If
                Next
            End If

            ' Reached for Nothing or for an unmatched value, so either one clears the selection.
            Me.ComboBox.SelectedItem = Nothing
        End Set
    End Property

    Public Sub AddItem(name As String, value As Object)
        Me.ComboBox.Items.Add(New ListItem(name, value))
    End Sub

    Private Sub ResizeComboBox(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Keeps a 3-pixel margin on each side, e.g. a 200×30 control gives a 194×24 combo box.
        Me.ComboBox.Size = Me.Size - New Size(6, 6)
    End Sub
End Class

Public Class ConfigKeyEnumComboBox
    Inherits ConfigKeyComboBox

    Private _Sort As Boolean
    Public Property Sort As Boolean
        Get
            Return Me._Sort
        End Get
        Set(value As Boolean)
            Me._Sort = value
        End Set
    End Property

    ''' <summary>
    ''' Runs on every KeyChanged, and because items are cleared first, a Nothing key leaves the list
    ''' empty.
    ''' </summary>
    Private Sub Populate() Handles MyBase.KeyChanged
        Me.ComboBox.Items.Clear()

        If Me.Key IsNot Nothing Then
            ' A key whose type is not an Enum throws after the list has already been cleared.
            If Not Me.Key.Type.IsEnum Then
                Throw New InvalidCastException(Me.Key.Type.FullName + " is not an Enum type")
            End If

            Dim values = System.Enum.GetValues(Me.Key.Type)
            ' Sort is read only here, so changing it takes effect at the next key change.
            If Me.Sort Then Array.Sort(values)

            For Each o In values
                ' The member's text is shown, and the item's value is the boxed enum value itself.
                Me.AddItem(o.ToString, o)
            Next
        End If
    End Sub
End Class
End Namespace
