' Shows the info types as a two-level tree inside a combo-box dropdown. The constructor fills
' named group nodes with one child per type, and each child's Tag is a ListItem pairing the
' display name with the Type. Items and SelectedItem work only through those Tags, so callers
' exchange ListItem(Of Type) values, not tree nodes. Tree selection changes are forwarded as
' SelectedItemChanged, and a double-click on a selected entry raises SelectionMade.
Imports Brivorio.Extensions

Namespace Etiquette
Public Class InfoDropDown
    Inherits ComboBoxDropDown

    ''' <summary>
    ''' Flattens the tree to its second level only, so group nodes are never returned and deeper
    ''' nodes are not reached.
    ''' </summary>
    Protected ReadOnly Property SubNodes() As IEnumerable(Of TreeNode)
        Get
            Return TreeView.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)())
        End Get
    End Property

    ''' <summary>Gets all of the items in the dropdown.
    ''' </summary>
    Public Overrides ReadOnly Property Items() As IEnumerable
        Get
            Return Me.SubNodes.Select(Function(n) n.Tag)
        End Get
    End Property

    Public Overrides Property SelectedItem() As Object
        Get
            Return If(
                Me.TreeView.SelectedNode Is Nothing,
                Nothing,
                Me.TreeView.SelectedNode.Tag
            )
        End Get
        Set(ByVal value As Object)
            ' Matches by the wrapped Type rather than by reference, so a new ListItem holding the
            ' same Type selects the existing node; a Nothing value, or a Type with no node, clears
            ' the selection.
            Dim t As Type = CType(value, ListItem(Of Type))?.Value

            Dim n = If(
                t Is Nothing,
                Nothing,
                Me.SubNodes.FirstOrDefault(Function(n2) CType(n2.Tag, ListItem(Of Type)).Value = t)
            )

            Me.TreeView.SelectedNode = n
        End Set
    End Property

    Public Sub New()
        Me.InitializeComponent()

        AddHandler Me.TreeView.AfterSelect, AddressOf Me.RaiseEvent_SelectedItemChanged

        ' Each group key must already exist as a top-level node when AddToNode runs, since
        ' children are added through Nodes(key).
        Me.AddToNode("TexteNode",
            GetType(InfoTypes.TexteFixe), GetType(InfoTypes.TexteConditionnel), GetType(InfoTypes.ConditionInfo)
        )

        Me.AddToNode("ProduitNode",
            GetType(InfoTypes.NomProduit), GetType(InfoTypes.NumeroProduit),
            GetType(InfoTypes.PrixDeVente), GetType(InfoTypes.Poids),
            GetType(InfoTypes.Unite), GetType(InfoTypes.Consigne),
            GetType(InfoTypes.Marque), GetType(InfoTypes.Provenance),
            GetType(InfoTypes.FormatDeVente), GetType(InfoTypes.DateMeilleurAvant),
            GetType(InfoTypes.Location)
        )

        Me.AddToNode("PaquetNode",
            GetType(InfoTypes.QtePrixPaquet), GetType(InfoTypes.RabaisPrixPaquet),
            GetType(InfoTypes.RabaisQtePrixPaquet)
        )

        Me.AddToNode("ComboNode",
            GetType(InfoTypes.DescriptionCombo), GetType(InfoTypes.ProduitsCombo)
        )

        Me.AddToNode("RecetteNode",
            GetType(InfoTypes.Avertissement), GetType(InfoTypes.Allergenes),
            GetType(InfoTypes.Ingredients), GetType(InfoTypes.Conseils)
        )

        ' Must run after the named groups because it checks Items, which holds only types already
        ' placed; every type in Info.Values left over lands under MiscNode.
        Me.AddToMiscNode()
    End Sub

    Private Sub AddToNode(ByVal node As String, ByVal ParamArray infos() As Type)
        For Each t In infos
            Dim treeNode = New TreeNode()
            ' Creates an instance only to read its DisplayName, so each listed type must be
            ' creatable through ReflectionUtil.
            treeNode.Text = ReflectionUtil.CreateInstance(Of InfoTypes.Info)(t).DisplayName
            treeNode.Tag = New ListItem(Of Type)(treeNode.Text, t)
            Me.TreeView.Nodes(node).Nodes.Add(treeNode)
        Next t
    End Sub

    Private Sub AddToMiscNode()
        For Each t In InfoTypes.Info.Values
            If Not Me.Items.Cast(Of ListItem(Of Type)).Any(Function(i) i.Value = t) Then
                Me.AddToNode("MiscNode", t)
            End If
        Next t
    End Sub

    Private Sub InfoDialog_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load, MyBase.SizeChanged
        Me.TreeView.Size = Me.ClientSize
    End Sub

    Private Sub TreeView_DoubleClick() Handles TreeView.DoubleClick
        If Me.SelectedItem IsNot Nothing Then
            Me.RaiseEvent_SelectionMade()
        End If
    End Sub

    Private Sub InfoDropDown_ParentChanged(sender As Object, e As EventArgs) Handles MyBase.ParentChanged
        If TypeOf Me.Parent Is ComboBoxDropDownForm Then
            ' Keeps the dropdown sized to the host form's client area whenever that form is
            ' resized.
            AddHandler DirectCast(Me.Parent, Form).ClientSizeChanged, Sub() Me.Size = Me.Parent.ClientSize
        End If
    End Sub
End Class
End Namespace
