' Wraps a check box as a configuration control whose value is its checked state. Each toggle,
' whether made by the user or through the Value setter, raises ValueChanged.
Namespace ConfigControls
Public Class ConfigKeyCheckBox
    Public Sub New()
        Me.InitializeComponent()
        AddHandler Me.CheckBox.CheckedChanged, AddressOf CheckBoxCheckedChanged
    End Sub

    ''' <summary>
    ''' Both attributes put the inherited Text back into the designer's property grid and into
    ''' generated designer code, so caption text set there reaches the inner check box.
    ''' </summary>
    <ComponentModel.Browsable(True)>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return Me.CheckBox.Text
        End Get
        Set(value As String)
            Me.CheckBox.Text = value
        End Set
    End Property

    Public Overrides Property Value As Object
        Get
            Return ValueToType(Me.CheckBox.Checked)
        End Get
        Set(ByVal value As Object)
            ' Nothing leaves the box as it is, while a value that CBool cannot convert throws
            ' here.
            If value IsNot Nothing Then
                Me.CheckBox.Checked = CBool(value)
            End If
        End Set
    End Property

    Private Sub CheckBoxCheckedChanged(sender As Object, e As EventArgs)
        RaiseEvent_ValueChanged()
    End Sub
End Class
End Namespace
