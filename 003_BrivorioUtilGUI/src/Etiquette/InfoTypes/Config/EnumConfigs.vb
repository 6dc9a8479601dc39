Namespace Etiquette.InfoTypes

    ''' <summary>Which of a product's numbers is printed.</summary>
    Public Class NumeroProduitTypeConfig
        Inherits Config.ComboBoxConfig(Of NumeroProduitType)

        Public Overrides ReadOnly Property Name As String = "numerotype"
        Public Overrides ReadOnly Property DisplayName As String = "Type"

        Public Sub New()
            Me.SerializeAsInteger = True
        End Sub

        ''' <summary>
        ''' The combo box shows these labels in this order, because ListItem.ToString returns the
        ''' name. The enum member is the value the code reads.
        ''' </summary>
        Public Overrides Iterator Function GetComboBoxItems() As IEnumerable(Of ListItem(Of NumeroProduitType))
            Yield New ListItem(Of NumeroProduitType)("Principal", NumeroProduitType.Principal)
            Yield New ListItem(Of NumeroProduitType)("Alternatif", NumeroProduitType.Alternatif)
            Yield New ListItem(Of NumeroProduitType)("Caisse", NumeroProduitType.Caisse)
            Yield New ListItem(Of NumeroProduitType)("Principal ou Caisse", NumeroProduitType.PrincipalOuCaisse)
        End Function
    End Class
End Namespace

Namespace Etiquette.InfoTypes.Config

    ''' <summary>Whether the sale price is given per unit of measure; stored as its number.</summary>
    Public Class PrixAuPoids
        Inherits ComboBoxConfig(Of PrixAuPoidsType)

        Public Overrides ReadOnly Property Name As String = "aupoids"
        Public Overrides ReadOnly Property DisplayName As String = "Prix au poids"

        Public Sub New()
            Me.SerializeAsInteger = True
        End Sub

        ''' <summary>
        ''' The three choices are listed in this order. "Si au poids" selects
        ''' PrixAuPoidsType.SiAuPoids.
        ''' </summary>
        Public Overrides Iterator Function GetComboBoxItems() As IEnumerable(Of ListItem(Of PrixAuPoidsType))
            Yield New ListItem(Of PrixAuPoidsType)("Non", PrixAuPoidsType.Non)
            Yield New ListItem(Of PrixAuPoidsType)("Oui", PrixAuPoidsType.Oui)
            Yield New ListItem(Of PrixAuPoidsType)("Si au poids", PrixAuPoidsType.SiAuPoids)
        End Function
    End Class

    ''' <summary>Whether the best-before days come from the product or from its recipe.</summary>
    Public Class DateMeilleurAvantSourceConfig
        Inherits ComboBoxConfig(Of DateMeilleurAvantSource)

        Public Overrides ReadOnly Property Name As String = "source"
        Public Overrides ReadOnly Property DisplayName As String = "Source"

        Public Sub New()
            Me.SerializeAsInteger = True
        End Sub

        ''' <summary>
        ''' Only two sources can be picked: the product itself or its recipe.
        ''' </summary>
        Public Overrides Iterator Function GetComboBoxItems() As IEnumerable(Of ListItem(Of DateMeilleurAvantSource))
            Yield New ListItem(Of DateMeilleurAvantSource)("Produit", DateMeilleurAvantSource.Produit)
            Yield New ListItem(Of DateMeilleurAvantSource)("Recette", DateMeilleurAvantSource.Recette)
        End Function
    End Class

    ''' <summary>
    ''' A unit among those of the default unit's type, stored by its symbol; the empty entry stands
    ''' for the product's own unit.
    ''' </summary>
    Public Class UnitConfig
        Inherits InfoTypeConfig(Of Database.Unit)

        Public Overrides ReadOnly Property Name As String = "unit"
        Public Overrides ReadOnly Property DisplayName As String = "Unité"

        ''' <summary>
        ''' DropDownList lets the user pick only a listed unit, never type free text.
        ''' </summary>
        Private ComboBox As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}

        Public Sub New(defaultUnit As Database.Unit)
            ' The first entry holds Nothing. Picking it sets Value to Nothing, which ValueString
            ' writes as an empty string and reads back as Nothing, so the choice survives a round
            ' trip.
            ComboBox.Items.Add(New ListItem(Of Database.Unit)("[Unité du produit]", Nothing))
            ' defaultUnit must not be Nothing, since its Type picks which units are listed. Each
            ' unit is shown by its symbol.
            For Each u In Database.Unit.GetUnits(defaultUnit.Type)
                ListItemUtil.AddItem(Of Database.Unit)(ComboBox.Items, u.Symbol, u)
            Next
            ' An item that holds Nothing (the first entry) still sets Value. A cleared selection
            ' (SelectedItem Nothing) leaves Value unchanged.
            AddHandler ComboBox.SelectedIndexChanged, Sub() If ComboBox.SelectedItem IsNot Nothing Then Value = ListItemUtil.GetSelectedValue(Of Database.Unit)(ComboBox)
            ' Keeps the combo box in step when Value is set from code, such as through
            ' ValueString. The item is matched with Object.Equals, so a Unit from GetUnit is found
            ' only if it equals the listed instance. Otherwise the selection is cleared.
            AddHandler ValueChanged, Sub() ListItemUtil.SetSelectedValue(ComboBox, Value)
            ' Set after both handlers are attached, so the combo box already shows the default
            ' unit when the control first appears.
            Value = defaultUnit
        End Sub

        Public Overrides Property ValueString As String
            Get
                ' A Nothing value, meaning the product's own unit, is stored as an empty string.
                Return If(Value?.Symbol, String.Empty)
            End Get
            Set(value As String)
                ' An empty or missing string goes back to Nothing. Any other text is looked up by
                ' its unit symbol.
                Me.Value = If(String.IsNullOrEmpty(value), Nothing, Database.Unit.GetUnit(value))
            End Set
        End Property

        Public Overrides ReadOnly Property Control As Control
            Get
                Return ComboBox
            End Get
        End Property
    End Class
End Namespace
