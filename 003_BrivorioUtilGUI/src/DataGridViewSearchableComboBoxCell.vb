Imports System.Windows.Forms

Public Class DataGridViewSearchableComboBoxCell
    Inherits DataGridViewTextBoxCell

    Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The grid has already built the editor from EditType, so this cast holds. The editor is
        ' seeded from the raw Value, not initialFormattedValue.
        Dim ctl = DirectCast(Me.DataGridView.EditingControl, SearchableComboBoxEditingControl)
        ctl.EditingControlFormattedValue = Me.Value
    End Sub

    Public Overrides ReadOnly Property EditType As Type
        Get
            Return GetType(SearchableComboBoxEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType As Type
        Get
            ' Object, so a cell can hold list item values of any type.
            Return GetType(Object)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue As Object
        Get
            Return Nothing
        End Get
    End Property

End Class
