' Lets a DataGridView edit a cell with the searchable combo box. The cell hands this control the
' grid and the cell value. The control returns the selected item's value, or the typed text, and
' marks the cell dirty on each selection or text change.
Imports System.Windows.Forms
Imports System.Drawing

Public Class SearchableComboBoxEditingControl
    Inherits SearchableComboBox
    Implements IDataGridViewEditingControl


    Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
    Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' With no item selected, SelectedValue is Nothing, so free typed text is handed back,
            ' and the cell keeps it unparsed.
            Return If(SelectedValue, Text)
        End Get
        Set(value As Object)
            ' Every item is checked, so with duplicate values the last match stays selected; any
            ' entry that is not a ListItem throws InvalidCastException.
            For Each fld As ListItem In DirectCast(Me, ComboBox).Items
                If Object.Equals(fld.Value, value) Then Me.SelectedItem = fld
            Next
            Me.Text = If(value IsNot Nothing, value.ToString(), String.Empty)
        End Set
    End Property

    Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex


    Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged

    Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Me.Cursor
        End Get
    End Property

    Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Public Sub ApplyCellStyleToEditingControl(dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor
    End Sub

    Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    Public Function EditingControlWantsInputKey(keyData As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' The control takes a key only when the grid does not want it, so the grid keeps the keys
        ' it handles itself.
        Return Not dataGridViewWantsInputKey
    End Function

    Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return EditingControlFormattedValue
    End Function

    ''' <summary>
    ''' Setting the formatted value raises these events too, which is why the cell assigns
    ''' EditingControlDataGridView before it.
    ''' </summary>
    Private Sub OnValueChanged() Handles MyBase.SelectedIndexChanged, MyBase.TextChanged
        Me.EditingControlValueChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub

End Class
