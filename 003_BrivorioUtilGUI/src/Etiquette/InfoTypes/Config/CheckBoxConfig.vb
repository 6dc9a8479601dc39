' Binds a Boolean config value to a CheckBox with no text and keeps the two in step in both
' directions. BooleanConfig adds the name, the display name and the starting value.
Namespace Etiquette.InfoTypes.Config
Public MustInherit Class ChechBoxConfig
    Inherits InfoTypeConfig(Of Boolean)

    Private Checkbox As New CheckBox

    Public Overrides ReadOnly Property Control() As System.Windows.Forms.Control
        Get
            Return Checkbox
        End Get
    End Property

    Public Sub New()
        With Checkbox
            .Checked = Value
            .Text = String.Empty
            ' The two handlers form a two-way link: a click writes Value, and any change to Value
            ' moves the tick back to the checkbox.
            AddHandler Checkbox.CheckedChanged, _
                Sub()
                    Value = Checkbox.Checked
                End Sub
            AddHandler Me.ValueChanged, _
                Sub()
                    Checkbox.Checked = Value
                End Sub
        End With
    End Sub

End Class

Public Class BooleanConfig
    Inherits ChechBoxConfig

    Private _Name As String
    Public Overrides ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    Private _DisplayName As String
    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
    End Property

    Public Sub New(ByVal name As String, ByVal displayName As String, ByVal value As Boolean)
        Me._Name = name
        Me._DisplayName = displayName
        ' This is assigned after the base constructor has wired ValueChanged, so the checkbox can
        ' pick up the starting value.
        Me.Value = value
    End Sub

End Class
End Namespace
