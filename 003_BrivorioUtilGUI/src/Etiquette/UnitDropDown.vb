' Drop-down for picking a unit, shown as a tree: a first root for the product's own unit, then one
' group per unit type whose children are that type's units from the database. Only the leaves
' carry a ListItem(Of Database.Unit) in Tag, and that Tag is what Items and SelectedItem expose.
' Group headers have no Tag, so selecting one yields Nothing. Selection changes raise
' SelectedItemChanged, and a double-click on a leaf raises SelectionMade.
Namespace Etiquette
Public Class UnitDropDown
    Inherits ComboBoxDropDown

    Public Sub New()
        InitializeComponent()

        AddHandler TreeView.AfterSelect, Sub() RaiseEvent_SelectedItemChanged()

        ' The single-argument call resolves to the unit overload, so this root is the leaf for a
        ' Nothing unit, labelled as the product's unit.
        TreeView.Nodes.Add(CreateNode(Nothing))
        TreeView.Nodes.Add(CreateNode("Poids", Database.Unit.UnitType.Weight))
        TreeView.Nodes.Add(CreateNode("Volume", Database.Unit.UnitType.Volume))
        TreeView.Nodes.Add(CreateNode("Longueur", Database.Unit.UnitType.Length))
        TreeView.Nodes.Add(CreateNode("Temps", Database.Unit.UnitType.Time))
        TreeView.Nodes.Add(CreateNode("Unité", Database.Unit.UnitType.Unit))
    End Sub

    Public Function CreateNode(name As String, unitType As Database.Unit.UnitType) As TreeNode
        CreateNode = New TreeNode()
        CreateNode.Text = name
        ' Group header: a Nothing Tag makes SelectedItem return Nothing, which the double-click
        ' handler relies on to ignore headers.
        CreateNode.Tag = Nothing

        For Each unit In Database.Unit.GetUnits(unitType)
            CreateNode.Nodes.Add(CreateNode(unit))
        Next
    End Function
    Public Function CreateNode(unit As Database.Unit) As TreeNode
        CreateNode = New TreeNode()
        CreateNode.Text = If(unit?.Symbol, "[Unité du produit]")
        CreateNode.Tag = New ListItem(Of Database.Unit)(CreateNode.Text, unit)
    End Function

    Private Sub InfoDialog_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged, Me.Load
        TreeView.Size = ClientSize
    End Sub
    Private Sub TreeView_DoubleClick() Handles TreeView.DoubleClick
        If SelectedItem IsNot Nothing Then
            RaiseEvent_SelectionMade()
        End If
    End Sub

    Private Sub InfoDropDown_ParentChanged(sender As Object, e As EventArgs) Handles Me.ParentChanged
        If TypeOf Parent Is ComboBoxDropDownForm Then
            ' Keeps the control filling the host form's client area as that form resizes.
            AddHandler CType(Parent, Form).ClientSizeChanged, Sub() Size = Parent.ClientSize
        End If
    End Sub

    ''' <summary>Gets the list of units visible to the user.</summary>
    Protected ReadOnly Property SubNodes As IEnumerable(Of TreeNode)
        Get
            ' Children of every root, then the product-unit root appended last; group headers are
            ' left out.
            Return TreeView.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).Append(TreeView.Nodes.Cast(Of TreeNode).First)
        End Get
    End Property

    Public Overrides ReadOnly Property Items As IEnumerable
        Get
            Return SubNodes.Select(Function(n) n.Tag)
        End Get
    End Property

    Public Overrides Property SelectedItem As Object
        Get
            If TreeView.SelectedNode Is Nothing Then Return Nothing
            Return TreeView.SelectedNode.Tag
        End Get
        Set(value As Object)
            If value IsNot Nothing Then
                ' The value must be a ListItem(Of Database.Unit). The first leaf whose unit is
                ' equal by Object.Equals is selected, and with no match the selection is cleared.
                ' A ListItem holding Nothing selects the product-unit node.
                Dim u = CType(value, ListItem(Of Database.Unit)).Value
                TreeView.SelectedNode = SubNodes.FirstOrDefault(Function(n) Object.Equals(CType(n.Tag, ListItem(Of Database.Unit)).Value, u))
            Else
                TreeView.SelectedNode = Nothing
            End If
        End Set
    End Property
End Class
End Namespace
