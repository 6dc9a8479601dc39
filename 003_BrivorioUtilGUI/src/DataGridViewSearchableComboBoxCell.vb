Imports System.Windows.Forms

Public Class DataGridViewSearchableComboBoxCell
    Inherits DataGridViewTextBoxCell

    Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)
        ' Mono's text-box cell would put its own text box in the grid in place of the editor that the
        ' grid has built from EditType; Mono's DataGridViewCell only checks that the grid has an editor.
        If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The grid has already built the editor from EditType, so this cast holds. The editor is
        ' seeded from the raw Value, not initialFormattedValue.
        Dim ctl = DirectCast(Me.DataGridView.EditingControl, SearchableComboBoxEditingControl)
        ctl.EditingControlDataGridView = Me.DataGridView ' Mono's grid sets it only after this call
        ctl.EditingControlFormattedValue = Me.Value
    End Sub

    Public Overrides Function ParseFormattedValue(formattedValue As Object, cellStyle As DataGridViewCellStyle, formattedValueTypeConverter As System.ComponentModel.TypeConverter, valueTypeConverter As System.ComponentModel.TypeConverter) As Object
        ' The editor hands over the chosen item's value (or the typed text), which the cell keeps as is.
        Return formattedValue
    End Function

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
