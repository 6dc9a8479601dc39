Imports System.Linq.Expressions
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Graphique

''' <summary> The statistics model over dramefenBI, nutrition data from the CNF database, on the SQL stand-in. </summary>
Public Class DataStatsNutritionTests
    ''' <summary>
    ''' Each test points the connection-string setting at SQL_CONNECTION_STRING before opening any
    ''' context.
    ''' </summary>
    Public Sub New()
        Config.ConnectionString.Value = Environment.GetEnvironmentVariable("SQL_CONNECTION_STRING")
    End Sub

    <Fact>
    Public Sub CategoryStatisticsAccumulateByMonth()
        ' A six-character suffix makes the category and brand names unique to this run. The
        ' filters below keep only names ending in it.
        Dim n = Guid.NewGuid().ToString("N").Substring(0, 6)
        Using Context.OpenBrivorioDB()
            ' Each tuple is category, sub-category, date, amount and brand. Conserves gets two
            ' January rows, of 4 and 6. Céréales gets one February row, of 10.
            For Each r In {("Conserves " & n, "Pâtes", #1/5/2026#, 4D, "Zèbre "), ("Conserves " & n, "Pâtes", #1/20/2026#, 6D, " abricot "), ("Céréales " & n, "Noix", #2/3/2026#, 10D, "Érable ")}
                BrivorioDB.ExecuteCommand("INSERT INTO dramefenBI.dbo.Stats_InvTransaction VALUES ({0}, {1}, '', 'P', {2}, 1, 0, 'A1', 1, {3}, '', 'Éco', 1, 1, 1, 'g', '', {4}, '', '', '', 1, 'Perte')",
                                          Guid.NewGuid(), r.Item3, r.Item4, r.Item1, r.Item2) ' no key mapped
                ' The same rows go into Stats_Produit with the amount as sales, plus the brand
                ' with its padding spaces and the suffix.
                BrivorioDB.ExecuteCommand("INSERT INTO dramefenBI.dbo.Stats_Produit VALUES ({0}, {1}, '', 'P', '', {2}, 1, 0, 0, 0, 0, 'A1', 1, {3}, '', {5}, 1, 1, 1, 'g', '', 0, 0, 0, 0, 0, 1, {4}, '', '', '')",
                                          Guid.NewGuid(), r.Item3, r.Item4, r.Item1, r.Item2, r.Item5 & n)
            Next
            ' The brands, trimmed, in SQL Server's order.
            Assert.Equal({"abricot " & n, "Érable " & n, "Zèbre " & n}, New El(GetType(Stats_Produit), El.Marques).Expand().Select(Function(e) e.Name).Where(Function(m) m.EndsWith(n)))
            ' This is the top element listing inventory-transaction categories, valued by the
            ' Montant y-property.
            Dim top As New El(GetType(Stats_InvTransaction), El.Catégories) With {.YProperty = YProperty.Stats_InvTransaction_Montant}
            ' Keeping only names with this run's suffix ignores rows left by other runs.
            Dim cats = top.Expand().Where(Function(e) e.Name.EndsWith(n)).ToList()
            Assert.Equal({"Céréales " & n, "Conserves " & n}, cats.Select(Function(e) e.Name)) ' as SQL Server's collation orders them
            ' Index 1 is Conserves, given the order asserted just above.
            Dim conserves = cats(1)
            ' The title joins the y-property's label and the element's name with " | ".
            Assert.Equal("Ajustements d'inventaire en $ | Conserves " & n, conserves.getTitle())
            Assert.Equal("Pâtes", conserves.Expand().Single().Name)
            ' The element is built from its type, name and table, so it queries Stats_Produit
            ' instead of the transactions.
            Dim ventes As New El(ElType.Categorie, conserves.Name, GetType(Stats_Produit)) ' its sales summed in SQL by sub-category
            ' Filter and key selector are expression trees, so LINQ to SQL turns both into SQL,
            ' and the casts fix their element type. Conserves has 4 + 6 under one sub-category,
            ' Pâtes, which gives one sum of 10.
            Dim sums = Stats_Produit.Table.Where(CType(ventes.GetFilter(), Expression(Of Func(Of Stats_Produit, Boolean)))).
                GroupBy(CType(ventes.GetKeySelector(), Expression(Of Func(Of Stats_Produit, String)))).Select(Function(g) g.Sum(Function(e) e.Ventes))
            Assert.Equal({10D}, sums.ToList())

            Dim dateSel As Expression(Of Func(Of Stats_InvTransaction, Date)) = Function(e) e.Date
            ' With the date selector, each key carries the sub-category as Group and the row's
            ' date as Date. Compiling the key and the y-expression lets them run in memory on
            ' fetched rows.
            Dim key = CType(conserves.GetKeySelector(dateSel, True), Expression(Of Func(Of Stats_InvTransaction, El.GroupKey))).Compile()
            Dim y = CType(conserves.YProperty.Expression, Expression(Of Func(Of Stats_InvTransaction, Double))).Compile()
            Dim acc As New Accumulator(DataSpread.Mois)
            ' Init covers both months, so the February bucket can be read even though no Conserves
            ' row falls in it.
            acc.Init(#1/1/2026#, #2/28/2026#)
            For Each row In Stats_InvTransaction.Table.Where(CType(conserves.GetFilter(), Expression(Of Func(Of Stats_InvTransaction, Boolean)))).ToList()
                Assert.Equal("Pâtes", key(row).Group)
                ' Each row adds its amount to the bucket of the month holding its date.
                acc(key(row).Date).Add(y(row))
            Next
            ' Any January date reaches the same bucket as the rows filed under that month.
            Dim janvier = acc(#1/31/2026#)
            ' January holds 4 and 6, which gives a sum of 10, a count of 2, a minimum of 4, a
            ' maximum of 6 and a mean of 5.
            Assert.Equal({10, 2, 4, 6, 5}, {TypeDeFormule.Somme, TypeDeFormule.Nombre, TypeDeFormule.Minimum, TypeDeFormule.Maximum, TypeDeFormule.Moyenne}.Select(Function(f) janvier(f)))
            ' February is empty, and ZeroIfEmpty makes its Maximum 0 instead of an empty value.
            Assert.Equal(0.0, acc(#2/1/2026#).ZeroIfEmpty().Maximum)
            ' Summing across buckets gives the total over both months: 10 + 0.
            Assert.Equal(10.0, acc.Sum().Sum)
            Assert.Equal(#1/4/2026#, New Accumulator(DataSpread.Semaine).GetDate(#1/7/2026#)) ' weeks start on Sunday
            ' Quarters start on the first month of the quarter, so a May date maps to the start of
            ' April.
            Assert.Equal(#4/1/2026#, New Accumulator(DataSpread.Trimestre).GetDate(#5/20/2026#))
            ' A product-name element cannot be expanded, and trying it throws.
            Assert.ThrowsAny(Of Exception)(Sub() Call New El(ElType.Nom, "Penne", GetType(Stats_InvTransaction)).Expand().ToList())
            ' A cause, like a product name, is a leaf.
            Assert.False(New El(GetType(Stats_InvTransaction), El.Causes).Expand().First(Function(e) e.Name = "Perte").Expandable)
        End Using
    End Sub

    <Fact>
    Public Sub DailyRatiosSkipDaysWithoutProducts()
        ' A random day in a span of 3000 days lets the date filter below see this run's rows,
        ' barring a collision.
        Dim jour = New Date(2030, 1, 1).AddDays(New Random().Next(3000))
        Using Context.OpenBrivorioDB()
            ' This row gives 5 out of 20 products out of stock, which is 25 %, and 300 in salaries
            ' over 1200 in sales, also 25 %.
            Call New Stats_Jour With {.Date = jour, .NbProduitRupture = 5, .NbProduitTotal = 20, .TotalSalaires = 300, .VentesTotal = 1200}.Insert()
            ' The second row has zero product and sales totals. Each y-property's filter drops it,
            ' so each query yields only the 25 from the first row.
            Call New Stats_Jour With {.Date = jour, .NbProduitRupture = 3, .NbProduitTotal = 0}.Insert(True)
            ' Computed in SQL, the second over decimal columns holding whole numbers.
            For Each p In {YProperty.Stats_Jour_NbProduitRupture_Sur_NbProduitTotal, YProperty.Stats_Jour_TotalSalaires_Sur_VentesTotal}
                ' The filter removes rows whose denominator is zero. The expression computes the
                ' ratio as a percentage, both in SQL.
                Dim values = Stats_Jour.Table.Where(Function(s) s.Date = jour).Where(CType(p.Filter, Expression(Of Func(Of Stats_Jour, Boolean)))).
                    Select(CType(p.Expression, Expression(Of Func(Of Stats_Jour, Double)))).ToList()
                Assert.Equal({25.0}, values)
                ' With one decimal, LabelFormat yields a percent pattern with one decimal place.
                Assert.Equal("{0.0}%", p.LabelFormat.ToString(1))
            Next
            ' Raw SQL over the same decimal columns gives 300 / 1200 = 0.25, as a fraction rather
            ' than a percentage.
            Assert.Equal({0.25D}, BrivorioDB.ExecuteQuery(Of Decimal)("SELECT TotalSalaires / VentesTotal FROM dramefenBI.dbo.Stats_Jour WHERE Date = {0} AND VentesTotal <> 0", jour))
            Dim produit = Guid.NewGuid()
            Call New Ventes_12Mois With {.FK_ProduitID = produit, .Ventes = 1234.5}.Insert(True)
            ' The row is read back by its product key, with the fractional sales amount intact.
            Assert.Equal(1234.5, Ventes_12Mois.GetByFK_ProduitID(produit).Ventes)
        End Using
    End Sub

    <Fact>
    Public Sub NutritionValuesComeFromTheFoodsNutrientsTimesTheMeasuresFactor()
        Using Context.OpenBrivorioDB()
            Config.ServeurActivationHost.Value = "127.0.0.1"
        End Using
        ' The FoodID is drawn from 100000 to 999999.
        Dim food = 100000 + New Random().Next(900000)
        ' The test in DatabaseTests shows that rows queued in a context opened with True can be
        ' read from the next context.
        Using Context.OpenCNFDB(True)
            CNFDB.FOOD_NAMETable.InsertOnSubmit(New FOOD_NAME With {.FoodID = food, .FoodCode = 1, .FoodGroupID = 9, .FoodDescription = "Oats", .FoodDescriptionF = "Avoine", .FoodDateOfEntry = #1/2/2020#})
            ' The measure reuses the food number as its ID, so the conversion-factor row below can
            ' use the same value for food and measure.
            CNFDB.MEASURE_NAMETable.InsertOnSubmit(New MEASURE_NAME With {.MeasureID = food, .MeasureDescription = "1 cup", .MeasureDescriptionF = "1 tasse"})
            ' These two tables have no key mapped.
            CNFDB.ExecuteCommand("INSERT INTO CONVERSION_FACTOR VALUES ({0}, {0}, 0.8, '2020-01-02')", food)
            ' Only sodium (12.5) and calories (60) get amounts, so every other nutrient has no row
            ' for this food.
            For Each na In {(Nutriment.Sodium.FK_NutrientID.Value, 12.5D), (Nutriment.Calories.FK_NutrientID.Value, 60D)}
                CNFDB.ExecuteCommand("INSERT INTO NUTRIENT_AMOUNT (FoodID, NutrientID, NutrientValue, NutrientSourceID, NutrientDateOfEntry) VALUES ({0}, {1}, {2}, 1, '2020-01-02')", food, na.Item1, na.Item2)
            Next
        End Using
        Using Context.OpenCNFDB()
            Assert.Equal("1 tasse", FOOD_NAME.GetByFoodID(food).Measures.Single().MeasureDescriptionF)
            ' Each item is the nutrient amount times the measure's factor of 0.8. Sodium gives
            ' 12.5 × 0.8 = 10 and calories 60 × 0.8 = 48. A nutrient with no row, such as iron,
            ' gives 0.
            Dim items = ValeurNutritive.GenerateItemsFromCNFDB(food, food)
            ' The result has one entry per known nutrient, not just the two inserted.
            Assert.Equal(Nutriment.Values.Count, items.Count)
            Assert.Equal(10D, items(Nutriment.Sodium.ID))
            Assert.Equal(0D, items(Nutriment.Fer.ID))
            Assert.Equal("50", Nutriment.Calories.RoundValue(items(Nutriment.Calories.ID))) ' 48 kcal: below 50, to the nearest 5
            Dim portion As Double
            ' The French description "12.5 g" is parsed into a portion even though the target unit
            ' is a count.
            Assert.True(Util.ValeurNutritiveUtil.TryConvertFromPortion(New Util.ValeurNutritiveMeasure With {.DescriptionFR = "12.5 g"}, Unit.Un, portion))
            Assert.Equal(12.5, portion) ' a decimal amount with a unit is not a count of 1
        End Using
    End Sub
End Class
