' Lets the user build or edit a nutrition facts table for one product, either by linking a food
' and measure from the CNF database or by entering values by hand, then saves it as a new record.
' Two shared SmartSearch indexes, filled once from the CNF tables, back the food and measure
' searches. Control flows through chained events: a food search fills the category combo box and
' the food list, selecting a food refills the measures, and selecting a measure updates the
' preview. The nutrient values shown in the preview are what gets saved.
Imports Brivorio.Database
Imports Brivorio.Util.GUI.Etiquette

Public Class ValeurNutritiveDialog
    ''' <summary>
    ''' Hosted inside a WPF Viewbox when the dialog is shown; its Data is both the preview and the
    ''' source of the saved values.
    ''' </summary>
    Private WithEvents ValeurNutritivePreview As New ValeurNutritiveComponent
    Protected ReadOnly Property ProduitID As Guid
    ''' <summary>
    ''' Shared by every instance of the dialog and filled only once, by the shared constructor, so
    ''' later searches do not reload the tables.
    ''' </summary>
    Private Shared foods As New SmartSearch(Of FOOD_NAME)
    Private Shared measures As New SmartSearch(Of MEASURE_NAME)

    ''' <summary>
    ''' Held through Set while the category combo box is rebuilt, so the handlers it fires do not
    ''' start another food search.
    ''' </summary>
    Private refreshingCategories As New Refreshing

    ''' <summary>
    ''' Minimum score for a food to be listed, and for its food group to appear as a category.
    ''' </summary>
    Const MinScore As Double = 0.5

    Sub New(ByVal ProduitID As Guid) ' Tout de même surprenant le peu de documentation sur VB en français.
        Me.InitializeComponent()
        Me.ProduitID = ProduitID
    End Sub

#Region "Init"
    ''' <summary>
    ''' Handles Shown rather than Load, so the form is built before the chained list events start
    ''' firing.
    ''' </summary>
    Private Sub NouvelleTableNutritive_Load(sender As Object, e As EventArgs) Handles Me.Shown
        ElementHost1.Child = New System.Windows.Controls.Viewbox
        CType(ElementHost1.Child, System.Windows.Controls.Viewbox).Stretch =
            System.Windows.Media.Stretch.Uniform
        CType(ElementHost1.Child, System.Windows.Controls.Viewbox).StretchDirection =
            System.Windows.Controls.StretchDirection.Both
        CType(ElementHost1.Child, System.Windows.Controls.Viewbox).Child = ValeurNutritivePreview

        AddHandler Annuler.Click, Sub() Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        AddHandler ClearButtonMeasures.Click, Sub() SearchMeasureBox.Text = String.Empty


        ' Character 13 is Enter, so pressing Enter in the search box runs the search.
        AddHandler SearchFoodBox.KeyPress, Sub(s, ea)
                                               If ea.KeyChar = Convert.ToChar(13) Then
                                                   RefreshFoodListBox()
                                               End If
                                           End Sub

        Using ctx = Context.OpenBrivorioDB(False)
            Dim p = Produit.GetByProduitID(ProduitID)
            Dim NomAffichage = p.Nom
            ' The product name becomes the first food search query.
            SearchFoodBox.Text = NomAffichage

            Dim vn = ValeurNutritive.GetByProduitID(ProduitID)
            If vn IsNot Nothing Then
                If vn.FK_FoodID IsNot Nothing Then
                    RefreshFoodListBox()
                    SelectedFoodID = CInt(vn.FK_FoodID)
                Else
                    ' A record with no linked food starts with an empty food search, which leaves
                    ' the measure list open for searching.
                    ClearFoodsButton_Click()
                End If
                ' Set after the food so the measure is found in the list that the food selection
                ' refilled.
                SelectedMeasureID = vn.FK_MesureID

                ' Assigned last: the measure selection above can regenerate nutrients from the CNF
                ' data, and the stored values must win over them.
                ValeurNutritivePreview.Data.Nutrients = vn.Items.Select(Function(i) New KeyValuePair(Of String, Decimal)(
                                                                  i.FK_NutrimentID, i.Valeur))
                Me.Text = "Modifier la table de valeur nutritive pour '" & NomAffichage & "'"
            Else
                RefreshFoodListBox()
                Me.Text = "Nouvelle table de valeur nutritive pour '" & NomAffichage & "'"
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Runs once, before the type is first used; the search texts are the French descriptions, and
    ''' each food's category is its food group ID as a string.
    ''' </summary>
    Shared Sub New()
        Using ctx = Context.OpenCNFDB(False)
            foods.Import(Context.CNFDB.FOOD_NAMETable)
            measures.Import(Context.CNFDB.MEASURE_NAMETable)
        End Using

        foods.SearchMember = Function(f) f.FoodDescriptionF
        foods.CategoryMember = Function(f) CStr(f.FoodGroupID)
        measures.SearchMember = Function(m) m.MeasureDescriptionF
    End Sub
#End Region

#Region "Food/Measures"


    ''' <summary>
    ''' Returns -1 when no food is selected.
    ''' </summary>
    Protected Property SelectedFoodID As Integer
        Get
            Return If(CType(FoodListBox.SelectedItem, FOOD_NAME)?.FoodID, -1)
        End Get
        Set(ByVal value As Integer)
            FoodListBox.SelectedItem = FoodListBox.Items.Cast(Of FOOD_NAME).
                FirstOrDefault(Function(i) i.FoodID = value)
            ' The saved food may not be in the search results, so it is loaded from the CNF
            ' database and appended; if it doesn't exist there, the setter returns and no food
            ' stays selected.
            If FoodListBox.SelectedItem Is Nothing Then
                Using cnfctx = Context.OpenCNFDB(False)
                    Dim menuitem = FOOD_NAME.GetByFoodID(value)
                    If menuitem Is Nothing Then Return
                    FoodListBox.Items.Add(menuitem)
                    FoodListBox.SelectedIndex = FoodListBox.Items.Count - 1
                End Using
            End If
            FoodListBox.TopIndex = FoodListBox.SelectedIndex
        End Set
    End Property

    Protected Property SelectedMeasureID As Integer
        Get
            Return If(CType(MeasureListBox.SelectedItem, MEASURE_NAME)?.MeasureID, -1)
        End Get
        Set(ByVal value As Integer)
            MeasureListBox.SelectedItem = MeasureListBox.Items.Cast(Of MEASURE_NAME).
                FirstOrDefault(Function(i) i.MeasureID = value)
            MeasureListBox.TopIndex = MeasureListBox.SelectedIndex
        End Set
    End Property

    Private Sub RefreshFoodListBox() Handles SearchButton.Click, CategoriesComboBox.SelectedIndexChanged
        If refreshingCategories Then Exit Sub
        FoodListBox.Items.Clear()
        ' Queries under two characters leave the food list empty, so the measure list is rebuilt
        ' without a food while the chosen measure is kept.
        If SearchFoodBox.Text.Length < 2 Then
            Dim previousmeasure = SelectedMeasureID
            RefreshMeasuresListBox()
            SelectedMeasureID = previousmeasure
            Exit Sub
        End If

        foods.Search(SearchFoodBox.Text, 0)
        ' Rebuilt before the filter is read, so the filter is the previous category selection,
        ' restored if that group still has matches.
        RefreshCategoriesCombobox()
        ' With no category chosen, an empty Integer? gives an empty string from ToString, which
        ' becomes Nothing, meaning no category filter.
        FoodListBox.Items.AddRange(foods.GetRelevant(MinScore,
                                                       NullableUtil.NullIfEmpty(
                                                       CategoriesComboBox.GetSelectedValue(Of Integer?).ToString
                                                        )).ToArray)
        ' Selecting the first match fires SelectedIndexChanged, which refreshes the measures.
        If FoodListBox.Items.Count > 0 Then FoodListBox.SelectedIndex = 0
    End Sub

    Private Sub RefreshCategoriesCombobox()
        Using refreshingCategories.Set
            Dim selection = CategoriesComboBox.GetSelectedValue(Of Integer?)
            CategoriesComboBox.Items.Clear()
            ' The blank first entry, whose value is Nothing, stands for all categories.
            CategoriesComboBox.Items.AddItem(Of Integer?)(String.Empty, Nothing)
            Using cnfctx = Context.OpenCNFDB(False)
                For Each fg In foods.GetCategoriesByMinScoreOccurences(MinScore)
                    Dim fgname = FOOD_GROUP.GetByFoodGroupID(CInt(fg)).FoodGroupNameF
                    CategoriesComboBox.Items.AddItem(Of Integer?)(fgname, CInt(fg))
                Next
            End Using
            CategoriesComboBox.SetSelectedValue(selection)
        End Using
    End Sub

    Private Sub RefreshMeasuresListBox() Handles FoodListBox.SelectedIndexChanged, SearchMeasureBox.TextChanged
        MeasureListBox.Items.Clear()
        ' The measure search controls are shown only when no food is selected; otherwise the
        ' button that shows all measures takes their place.
        Dim setSearch = Sub(visible As Boolean)
                            RechercheMesureLabel.Visible = visible
                            SearchMeasureBox.Visible = visible
                            ClearButtonMeasures.Visible = visible
                            AfficherToutesLesMesures.Visible = Not visible
                        End Sub
        Using cnfctx = Context.OpenCNFDB(False)
            If FoodListBox.SelectedItem Is Nothing Then
                setSearch(True)
                If SearchMeasureBox.Text = String.Empty Then
                    ' An empty measure search lists every measure in the table.
                    MeasureListBox.Items.AddRange(Context.CNFDB.MEASURE_NAMETable.ToArray)
                Else
                    measures.Search(SearchMeasureBox.Text, 0)
                    MeasureListBox.Items.AddRange(measures.GetAll(Nothing).ToArray)
                End If
            Else
                setSearch(False)
                ' With a food selected, only that food's own measures are offered.
                MeasureListBox.Items.AddRange(FOOD_NAME.GetByFoodID(SelectedFoodID).Measures.ToArray)
            End If
        End Using
        ' Selecting the first measure fires RefreshTableValeurNutritive.
        If MeasureListBox.Items.Count > 0 Then MeasureListBox.SelectedIndex = 0
    End Sub

    Private Sub RefreshTableValeurNutritive() Handles MeasureListBox.SelectedIndexChanged
        If MeasureListBox.SelectedItem Is Nothing Then Exit Sub
        Using ctx = Context.OpenBrivorioDB(False), cnfctx = Context.OpenCNFDB(False)
            Dim measure = MEASURE_NAME.GetByMeasureID(SelectedMeasureID)
            ValeurNutritivePreview.Data.Measure = ValeurNutritiveUtil.ToValeurNutritiveMeasure(measure)
            ' Without a linked food, only the measure changes and the entered or stored nutrient
            ' values are kept.
            If FoodListBox.SelectedItem IsNot Nothing Then _
                ValeurNutritivePreview.Data.Nutrients = ValeurNutritive.GenerateItemsFromCNFDB(SelectedFoodID,
                                                                                               SelectedMeasureID)
        End Using
    End Sub
#End Region

#Region "Export"
    Public Property ValeurNutritiveID As Guid
    Public Property SetDefaultIfExists As Boolean = True
    ''' <summary>
    ''' A handler can set cancel to True to stop the save and keep the dialog open.
    ''' </summary>
    Public Event TrySelect(ByVal data As ValeurNutritiveData, ByVal foodID As Integer, ByRef cancel As Boolean)

    Private Sub Selectionner_Click() Handles Selectionner.Click
        Dim data = ValeurNutritivePreview.Data
        Dim cancel = False
        RaiseEvent TrySelect(data, SelectedFoodID, cancel)
        If cancel Then Return
        Using ctx = Context.OpenBrivorioDB(True)
            ' True when the product already had a table before this save.
            Dim wasChanged = ValeurNutritive.GetByProduitID(ProduitID) IsNot Nothing
            ValeurNutritiveID = SaveValeurNutritive(data)
            ' The new table becomes the default when it is the product's first table, or always
            ' while SetDefaultIfExists stays True.
            If Not wasChanged OrElse SetDefaultIfExists Then _
                ValeurNutritive.GetByValeurNutritiveID(ValeurNutritiveID).SetDefault()
        End Using
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Always inserts a new record under a new Guid and never overwrites an earlier one.
    ''' </summary>
    Protected Overridable Function SaveValeurNutritive(ByVal data As ValeurNutritiveData) As Guid
        Using ctx = Context.OpenBrivorioDB(False)
            Dim vn = New ValeurNutritive With {
                    .ValeurNutritiveID = System.Guid.NewGuid(),
                    .FK_ProduitID = ProduitID,
                    .FK_FoodID = If(Me.SelectedFoodID < 0, New Integer?, Me.SelectedFoodID),
                    .FK_MesureID = data.Measure.CNFID,
                    .MeasureDescFR = data.Measure.DescriptionFR,
                    .MeasureDescEN = data.Measure.DescriptionEN,
                    .DateCreation = Date.Now
                }
            vn.Items.AddRange(data.GetValeurNutritiveItems(vn.ValeurNutritiveID))
            vn.Insert(True)
            Return vn.ValeurNutritiveID
        End Using
    End Function

    Private Sub ChangeValeurNutritiveValue(ByVal nutrientID As String, ByVal newValue As Decimal, ByRef cancel As Boolean) _
        Handles ValeurNutritivePreview.TryValueChange
        ' Values entered by hand, with no linked food, change without asking.
        If FoodListBox.SelectedItem Is Nothing Then Exit Sub
        If MsgBox("Changer une valeur dans la table de valeur nutritive rompra le lien avec l'item dans la base de données CNF. Voulez-vous continuer?", vbCritical Or vbYesNo, "Attention") = vbNo Then
            cancel = True
        Else
            ' Clearing the food search unlinks the food; later measure changes then no longer
            ' regenerate the nutrients, so the edited value stays.
            ClearFoodsButton_Click()
        End If
    End Sub

    ''' <summary>
    ''' Clearing the query and running the search empties the food list, which also brings back the
    ''' full measure list, so it handles the show-all-measures button as well.
    ''' </summary>
    Private Sub ClearFoodsButton_Click() Handles ClearFoodsButton.Click, AfficherToutesLesMesures.Click
        SearchFoodBox.Clear()
        SearchButton.PerformClick()
    End Sub

    Private Sub ClearValeurNutritive_Click() Handles ClearValeurNutritive.Click
        ClearFoodsButton_Click()
        ' Nutrients are cleared after the food is unlinked, because unlinking doesn't clear the
        ' values.
        ValeurNutritivePreview.Data.Nutrients = Nothing
    End Sub
#End Region
End Class
