' Lets a user pick a config value from a fixed drop-down list, keeping the selection and Value in
' step both ways. Derived classes provide the items. SerializeAsInteger makes the stored text an
' integer. ConditionConfig instead stores the chosen condition's Name and looks it up again in a
' shared list.
Namespace Etiquette.InfoTypes.Config
Public MustInherit Class ComboBoxConfig(Of T)
    Inherits InfoTypeConfig(Of T)

    Private ComboBox As New ComboBox

    Public MustOverride Function GetComboBoxItems() As IEnumerable(Of ListItem(Of T))

    Public Overrides ReadOnly Property Control() As System.Windows.Forms.Control
        Get
            Return ComboBox
        End Get
    End Property

    Private _SerializeAsInteger As Boolean = False
    Protected Property SerializeAsInteger() As Boolean
        Get
            Return _SerializeAsInteger
        End Get
        Set(ByVal value As Boolean)
            _SerializeAsInteger = value
        End Set
    End Property

    Public Overrides Property ValueString() As String
        Get
            If Not SerializeAsInteger Then Return MyBase.ValueString
            ' With SerializeAsInteger on, the value goes through Convert.ToInt32 and the Integer
            ' serializer, and the setter converts back to T with CTypeDynamic. T must therefore
            ' convert to and from Integer, as an enum does.
            Return Brivorio.Serialization.Serialization.Serialize(Of Integer)(Convert.ToInt32(Value))
        End Get
        Set(ByVal value As String)
            If Not SerializeAsInteger Then MyBase.ValueString = value : Return
            Dim Int As Integer = Brivorio.Serialization.Serialization.Deserialize(Of Integer)(value)
            Me.Value = CType(CTypeDynamic(Int, GetType(T)), T)
        End Set
    End Property

    Public Sub New()
        With ComboBox
            ' DropDownList stops free typing, so only listed items can be chosen.
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' The list is filled once, here at construction, from GetComboBoxItems.
            .Items.AddRange(GetComboBoxItems().ToArray())
            ListItemUtil.SetSelectedValue(Of T)(ComboBox, Value)
            GUI.Util.SetDropDownWidth(ComboBox, 5)
            AddHandler ComboBox.SelectedIndexChanged,
                Sub(s, e)
                    Value = ListItemUtil.GetSelectedValue(Of T)(ComboBox)
                End Sub
        End With

        ' ValueChanged moves the selection, so setting Value in code updates the box too.
        AddHandler Me.ValueChanged,
            Sub()
                ListItemUtil.SetSelectedValue(Of T)(ComboBox, Value)
            End Sub
    End Sub
End Class

Friend Class ConditionConfig
    Inherits ComboBoxConfig(Of Condition)

    Private _Name As String = "condition"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    Private _DisplayName As String = "Condition"
    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
    End Property

    ''' <summary>
    ''' This list is shared by every ConditionConfig, so each instance offers the same four
    ''' Condition objects.
    ''' </summary>
    Private Shared _Values As New List(Of Condition) From {
        New AuPoidsCondition,
        New FraisCondition,
        New ConsigneNonZeroCondition,
        New CaisseCondition
    }
    Public Shared ReadOnly Property Values() As List(Of Condition)
        Get
            Return _Values
        End Get
    End Property


    Public Sub New()
        ' The default is the first listed condition, AuPoidsCondition.
        Value = Values(0)
    End Sub

    Public Overrides Function GetComboBoxItems() As System.Collections.Generic.IEnumerable(Of ListItem(Of Condition))
        Return _
            From v As Condition In Values
            Select New ListItem(Of Condition)(v.DisplayName, v)
    End Function

    Public Overrides Property ValueString() As String
        Get
            Return If(Value?.Name, String.Empty)
        End Get
        Set(ByVal value As String)
            Dim val As String = value
            ' A name that matches no condition leaves Value as Nothing, and Nothing reads back as
            ' an empty string.
            Me.Value = (From v As Condition In Values Where v.Name = val).FirstOrDefault()
        End Set
    End Property

End Class
End Namespace
