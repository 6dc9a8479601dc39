Namespace ConfigControls
Public Class ConfigKeyDatePicker

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler Me.DateTimePicker.ValueChanged, Sub() Me.RaiseEvent_ValueChanged()
    End Sub

    Public Overrides Property Value() As Object
        Get
            ' Time of day is dropped; only the date is stored.
            Return ValueToType(Me.DateTimePicker.Value.Date)
        End Get
        Set(ByVal value As Object)
            ' Nothing keeps the current date.
            If value IsNot Nothing Then Me.DateTimePicker.Value = CDate(value)
        End Set
    End Property

End Class
End Namespace
