' A form that lists label print records from the database for a date range and lets the user
' reprint selected ones. The constructor fills the filter lists inside a Using on loading.Set, and
' RefreshImpressions returns at once whenever loading tests true. Form Load, the refresh button
' and every filter change call RefreshImpressions, which rebuilds the grid from the records that
' pass each active filter. Callers can set ShowColumns to pick a column layout and ProduitID to
' preselect a product. Printing groups the selected records by label ID, prints each group,
' submits changes and rebuilds the grid.
Imports Brivorio.Database
Imports Brivorio.Util.GUI.Etiquette

Public Class EtiquetteImpressionsViewer

    Public Sub New()
        ' Passing Nothing leaves FiltreProduits as Nothing, so RefreshImpressions skips the
        ' product allow-list check.
        Me.New(Nothing)
    End Sub

    ''' <summary>
    ''' The constructor replaces this empty list with its argument. A caller passing an empty list
    ''' hides every row, since Contains fails for every product.
    ''' </summary>
    Private FiltreProduits As New List(Of Guid)

    ''' <summary>
    ''' Tested at the top of RefreshImpressions, so filter changes made during setup don't query the
    ''' database.
    ''' </summary>
    Private loading As New Refreshing

    Public Sub New(ByVal produits As List(Of Guid))

        InitializeComponent()

        ' The filters are filled before FiltreProduits is assigned.
        PopulateFilters()

        Me.FiltreProduits = produits

    End Sub

    ''' <summary>
    ''' Each value other than All names a fixed column set in ShowColumns.
    ''' </summary>
    Public Enum Columns
        All
        BalEtq
        ImprEtq
        Recette
        GestInv
    End Enum

    Public WriteOnly Property ShowColumns As Columns
        Set(value As Columns)

            ' All shows every column, including ApplicationColumn and ValeurNutritiveColumn, which
            ' are in none of the lists below and so stay hidden for any other value.
            If value = Columns.All Then
                DataGridView.Columns.Cast(Of DataGridViewColumn).ForEach(Sub(c) c.Visible = True)
            Else
                Dim columnsByScreen As New Dictionary(Of Columns, List(Of DataGridViewColumn)) From {
                    {
                        Columns.BalEtq,
                        New List(Of DataGridViewColumn) From {
                            EtiquetteColumn,
                            UtilisateurColumn,
                            ProduitColumn,
                            WeightColumn,
                            DateExpirationColumn,
                            DateCreationColumn
                        }
                    },
                    {
                        Columns.ImprEtq,
                        New List(Of DataGridViewColumn) From {
                            CountColumn,
                            EtiquetteColumn,
                            UtilisateurColumn,
                            ProduitColumn,
                            DescriptionComboColumn,
                            DateCreationColumn
                        }
                    },
                    {
                        Columns.Recette,
                        New List(Of DataGridViewColumn) From {
                            CountColumn,
                            EtiquetteColumn,
                            UtilisateurColumn,
                            ProduitColumn,
                            NumeroLotColumn,
                            ProvenanceColumn,
                            DateExpirationColumn,
                            DateCreationColumn
                        }
                    },
                    {
                        Columns.GestInv,
                        New List(Of DataGridViewColumn) From {
                            CountColumn,
                            EtiquetteColumn,
                            UtilisateurColumn,
                            ProduitColumn,
                            DateCreationColumn
                        }
                    }
                }


                ' Every column not listed for the chosen value is hidden. For example, GestInv
                ' leaves five columns visible: Count, Etiquette, Utilisateur, Produit and
                ' DateCreation.
                DataGridView.Columns.Cast(Of DataGridViewColumn).ForEach(Sub(c) c.Visible = columnsByScreen(value).Contains(c))
            End If

        End Set
    End Property

    Public WriteOnly Property ProduitID As Guid
        Set(value As Guid)

            ' The product is looked up by ID to get the name shown in the filter. The result is
            ' used without a Nothing check.
            Using OpenBrivorioDB(False)

                Dim selectedProduit = Produit.GetByProduitID(value)
                Me.ProduitFilter.SelectedItem = New ListItem(Of Guid)(selectedProduit.Nom, selectedProduit.ProduitID)

            End Using

        End Set
    End Property

    Private Sub PopulateFilters()

        Me.ProduitFilter.DropDown = New RechercheProduit()

        Using loading.Set

            ' ToDate is inclusive because RefreshImpressions compares against ToDate plus one day.
            ' With ToDate on day D and FromDate on D-3, records from the start of D-3 up to the
            ' end of D are shown, which is four calendar days.
            Me.ToDate.Value = Now.Date
            Me.FromDate.Value = Me.ToDate.Value.AddDays(-3)

            Using OpenBrivorioDB(False)
                ' Add values to applications filter
                ListItemUtil.AddItem(Of String)(ApplicationFilter.Items, "Toutes", Nothing)
                ' The first entry of each filter carries Nothing as its value, which
                ' RefreshImpressions treats as no restriction.
                ApplicationFilter.SelectedIndex = 0

                ' Only these four applications are offered, each stored under its ID.
                For Each e As Application In {Application.BalanceEtiqueteuse,
                                              Application.GestionInventaire,
                                              Application.ImpressionEtiquettes,
                                              Application.RecetteCuisine}
                    ListItemUtil.AddItem(Of String)(ApplicationFilter.Items, e.Nom, e.ID)
                Next

                ' Add values to etiquette filter
                ListItemUtil.AddItem(Of Integer?)(EtiquetteFilter.Items, "Toutes", Nothing)
                EtiquetteFilter.SelectedIndex = 0

                ' The Global path is needed because the imported Brivorio.Util.GUI.Etiquette
                ' namespace also answers to the name Etiquette.
                For Each etq As Global.Brivorio.Database.Etiquette In Global.Brivorio.Database.Etiquette.Table
                    ListItemUtil.AddItem(Of Integer?)(EtiquetteFilter.Items, etq.Nom, etq.ID)
                Next

                ' Add values to utilisateurs filter
                ListItemUtil.AddItem(Of Integer?)(UtilisateurFilter.Items, "Tous", Nothing)
                UtilisateurFilter.SelectedIndex = 0

                For Each user As Utilisateur In Utilisateur.Table
                    ListItemUtil.AddItem(Of Integer?)(UtilisateurFilter.Items, user.Nom, user.ID)
                Next

            End Using

        End Using

    End Sub

    Private Sub RefreshImpressions() Handles _
        MyBase.Load,
        RefreshButton.Click,
        ApplicationFilter.SelectedIndexChanged,
        EtiquetteFilter.SelectedIndexChanged,
        UtilisateurFilter.SelectedIndexChanged,
        ProduitFilter.SelectedItemChanged,
        FromDate.ValueChanged,
        ToDate.ValueChanged

        If loading Then
            Return
        End If

        Using OpenBrivorioDB(False)

            DataGridView.Rows.Clear()

            ' Records are taken by date first, newest first; the remaining filters are applied one
            ' record at a time below.
            For Each ei In EtiquetteImpression.Table.
                Where(Function(i) i.DateCreation >= Me.FromDate.Value And i.DateCreation < Me.ToDate.Value.AddDays(1)).
                OrderByDescending(Function(i) i.DateCreation)

                Dim row As DataGridViewRow

                Dim appFilter = ListItemUtil.GetSelectedValue(Of String)(Me.ApplicationFilter)

                Dim etiquetteValue = ListItemUtil.GetSelectedValue(Of Integer?)(Me.EtiquetteFilter)

                Dim utilisateurValue = ListItemUtil.GetSelectedValue(Of Integer?)(Me.UtilisateurFilter)

                ' With no product selected, the ?. yields Nothing and the product filter is
                ' skipped.
                Dim produitValue = CType(Me.ProduitFilter.SelectedItem, ListItem(Of Guid))?.Value

                If NullableUtil.IsNotNull(appFilter) AndAlso appFilter <> ei.Application Then
                    Continue For
                End If

                If etiquetteValue.HasValue AndAlso etiquetteValue <> ei.FK_EtiquetteID Then
                    Continue For
                End If

                ' FK_UtilisateurID may be Nothing. Nullable.Equals returns false for a selected
                ' user and a Nothing ID, so a record without a user is excluded whenever a user is
                ' chosen.
                If utilisateurValue.HasValue AndAlso Not Nullable.Equals(utilisateurValue, ei.FK_UtilisateurID) Then
                    Continue For
                End If

                If produitValue.HasValue AndAlso produitValue <> ei.ProduitID Then
                    Continue For
                End If

                ' When a list was given to the constructor, only records whose product is in it
                ' are kept.
                If NullableUtil.IsNotNull(FiltreProduits) Then
                    If FiltreProduits.Contains(ei.ProduitID) Then

                    Else
                        Continue For
                    End If
                End If

                ' Construct row
                row = New DataGridViewRow With {
                    .Tag = ei.ID
                }

                ' Add appropriate columns
                Enumerable.Range(0, DataGridView.Columns.Count).ForEach(Sub(i) row.Cells.Add(New DataGridViewTextBoxCell()))

                ' Fill row
                row.Cells(CountColumn.Index).Value = ei.Count
                ' Cells are addressed by each column's Index, and one text cell was created per
                ' column, so the order of these assignments does not matter. The row Tag holds the
                ' record ID that PrintButton_Click reads back.
                row.Cells(ApplicationColumn.Index).Value = Application.GetByID(ei.Application).Nom
                row.Cells(EtiquetteColumn.Index).Value = Global.Brivorio.Database.Etiquette.GetByID(ei.FK_EtiquetteID).Nom
                ' With no user, the user cell stays empty.
                If ei.FK_UtilisateurID IsNot Nothing Then row.Cells(UtilisateurColumn.Index).Value = Utilisateur.GetByID2(ei.FK_UtilisateurID.Value).Nom
                row.Cells(ProduitColumn.Index).Value = Produit.GetByProduitID(ei.ProduitID).Nom
                ' Weight is shown with three decimals, so 1.5 becomes "1.500". A missing weight
                ' leaves the cell empty.
                row.Cells(WeightColumn.Index).Value = ei.Weight?.ToString("0.000")
                If NullableUtil.IsNotNull(ei.ValeurNutritiveData) Then
                    ' Only a placeholder marks that nutrition data exists; the data itself is not
                    ' shown.
                    row.Cells(ValeurNutritiveColumn.Index).Value = "[Valeur Nutritive]"
                End If
                row.Cells(DescriptionComboColumn.Index).Value = ei.DescriptionCombo
                row.Cells(NumeroLotColumn.Index).Value = ei.NumeroLot
                row.Cells(ProvenanceColumn.Index).Value = ei.Provenance
                row.Cells(ProvenanceColumn.Index).Value = ei.Provenance
                row.Cells(DateExpirationColumn.Index).Value = ei.DateExpiration
                row.Cells(DateCreationColumn.Index).Value = ei.DateCreation

                DataGridView.Rows.Add(row)
            Next


        End Using

    End Sub

    Private Sub DataGridView_SelectionChanged() Handles DataGridView.SelectionChanged
        ' Printing needs at least one selected row.
        Me.PrintButton.Enabled = Me.DataGridView.SelectedRows.Count > 0
    End Sub

    Private Async Sub PrintButton_Click(sender As Object, e As EventArgs) Handles PrintButton.Click

        Using OpenBrivorioDB(False)
            ' The selected records are reloaded by the ID in each row Tag and grouped by label ID,
            ' so each label receives all of its selected records in one call.
            Dim etqs = Me.DataGridView.SelectedRows.
                Cast(Of DataGridViewRow).
                Select(Function(r) EtiquetteImpression.GetByID(CType(r.Tag, Integer))).
                Dictionarize(Of Integer)(Function(ei) ei.FK_EtiquetteID)

            For Each etqID In etqs.Keys

                Dim ei As IEnumerable(Of EtiquetteImpression) = etqs(etqID)

                Dim eii = ei.Select(Function(impression) New EtiquetteInfo(impression))

                ' Groups are printed one after another, each awaited before the next starts, while
                ' the database scope stays open.
                Await Etiquette.Etiquette.TryPrint(etqID, eii.ToArray)

            Next

            ' Changes are submitted once, after every group has been printed. The grid is then
            ' rebuilt from the database.
            BrivorioDB.SubmitChanges()

            Me.RefreshImpressions()

        End Using

    End Sub

End Class
