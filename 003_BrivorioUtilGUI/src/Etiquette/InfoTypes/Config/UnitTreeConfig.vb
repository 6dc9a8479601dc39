' Lets a user choose a unit for a config value through a button with a unit drop-down. The choice
' is stored as the unit's symbol text.
Namespace Etiquette.InfoTypes.Config
Public Class UnitTreeConfig
    Inherits InfoTypeConfig(Of Database.Unit)

    Private _Name As String = "unit"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    Private _DisplayName As String = "Unité"
    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
    End Property


    Private ComboBoxButton As New ComboBoxButton
    Public Overrides Property ValueString() As String
        Get
            Return If(Value?.Symbol, String.Empty)
        End Get
        Set(ByVal value As String)
            ' An empty or missing symbol means no unit; any other text is looked up with
            ' Database.Unit.GetUnit.
            Me.Value = If(String.IsNullOrEmpty(value), Nothing, Database.Unit.GetUnit(value))
        End Set
    End Property

    Public Sub New()
        ComboBoxButton.DropDown = New UnitDropDown

        AddHandler ComboBoxButton.SelectedItemChanged, _
            Sub()
                ' With no item selected, the null-conditional gives Nothing, which clears the
                ' value.
                Value = (CType(ComboBoxButton.SelectedItem, ListItem(Of Database.Unit)))?.Value
            End Sub

        AddHandler ValueChanged, _
            Sub()
                ListItemUtil.SetSelectedValue(Of Database.Unit)(ComboBoxButton, Value)
            End Sub
        ' This is set last, after both handlers exist, so the drop-down starts in step with an
        ' empty value.
        Value = Nothing
    End Sub

    Public Overrides ReadOnly Property Control() As System.Windows.Forms.Control
        Get
            Return ComboBoxButton
        End Get
    End Property

End Class
End Namespace
