Imports Brivorio.Configuration
Imports Brivorio.Database
Imports T = Brivorio.Tests.DataPricesOrdersTests

''' <summary> Members and cards, suppliers and purchasing, recipes and inventory, on the SQL stand-in. </summary>
Public Class DataPeopleStockTests
    ''' <summary>
    ''' Runs before each fact and sets the shared connection string from the environment.
    ''' </summary>
    Public Sub New()
        Config.ConnectionString.Value = Environment.GetEnvironmentVariable("SQL_CONNECTION_STRING")
    End Sub

    <Fact>
    Public Sub MembersTakeTheNextNumberAndKeepNameAndFirstNameApart()
        ' The number grows by one for every second since the fixed reference date, so it tops
        ' every earlier run's. For example, ten days later it is 100864000, and GetNextNumero is
        ' expected to give "100864001".
        Dim top = 100000000 + CInt((Date.Now - #1/1/2026#).TotalSeconds) ' above every earlier run's
        ' Rows are written in this block and read back in a second, separate context opened below.
        Using Context.NewBrivorioDB(True)
            ' T is DataPricesOrdersTests. Its Filled method supplies "" and the current time for
            ' the non-null columns this test leaves unset.
            Dim type = T.Filled(New MembreType With {.Nom = "Employé", .RabaisPourcentage = 10})
            ' type.ID is read on the next line, so Insert(True) must leave the generated ID on the
            ' object.
            type.Insert(True)
            Dim m = T.Filled(New Membre With {.MembreID = Guid.NewGuid(), .Numero = CStr(top), .Type = CByte(type.ID)})
            m.SetPrenomAndNom("Line", "Tremblay")
            m.Insert()
            Call New Membre_Points With {.MembreID = m.MembreID, .Points = 120.5}.Insert()
            Call T.Filled(New CartePoints With {.CartePointsID = Guid.NewGuid(), .FK_MembreID = m.MembreID, .Numero = "CP" & top, .Points = 30}).Insert()
            Call T.Filled(New MembreTermePaiement With {.Actif = True, .NetJour = 30, .Description = "Net 30 " & top}).Insert()
        End Using
        Using Context.NewBrivorioDB()
            Assert.Equal(CStr(top + 1), Membre.GetNextNumero())
            Dim m = Membre.GetByNumero(CStr(top))
            ' prenom starts at "?" so the assertion shows that GetPrenomAndNom overwrites both
            ' outputs.
            Dim prenom = "?", nom = ""
            m.GetPrenomAndNom(prenom, nom)
            Assert.Equal(("Line", "Tremblay"), (prenom, nom))
            m.Nom = "Cher"
            m.GetPrenomAndNom(prenom, nom)
            Assert.Equal(("Line", "Cher"), (prenom, nom)) ' no ", ": the first name stays as it was
            Assert.Equal(10, MembreType.GetByID(m.Type).RabaisPourcentage)
            Assert.Equal(120.5, Membre_Points.GetByMembreID(m.MembreID).Points)
            ' Single fails if the member has more than one card, so this checks that exactly one
            ' was stored.
            Assert.Equal(30.0, CartePoints.Table.Single(Function(c) c.FK_MembreID = m.MembreID).Points)
            ' The description carries top, so only this run's row matches.
            Assert.Equal(30, MembreTermePaiement.Table.Single(Function(x) x.Description = "Net 30 " & top).NetJour)
        End Using
    End Sub

    <Fact>
    Public Sub ProductsGetTheirDefaultSupplierAndPurchasingRows()
        ' The product number is kept outside the block so the second context can find the product
        ' again.
        Dim numero As String
        Using Context.NewBrivorioDB(True)
            Dim terme = T.Filled(New FournisseurTermePaiement With {.Actif = True, .NetJour = 15})
            Dim compte = T.Filled(New FournisseurCompteAchat With {.Numero = "5010"})
            terme.Insert() : compte.Insert()
            ' The supplier is built from terme.ID and compte.ID. These are read only after
            ' SubmitChanges has stored both rows.
            BrivorioDB.SubmitChanges()
            Dim f = T.Filled(New Fournisseur With {.FournisseurID = Guid.NewGuid(), .Numero = "F" & terme.ID, .Nom = "Moulin", .TermePaiementID = terme.ID, .NumeroCompteAchatID = compte.ID})
            f.Insert()
            Dim p = T.NewProduit()
            p.FK_FournisseurID = f.FournisseurID
            p.Insert()
            numero = p.Numero
            ' Two links to the same supplier are stored: a non-default one at 40 and a default one
            ' at 42. GetDefaultProduitFournisseur must return the one at 42, even though the
            ' non-default link was inserted first.
            For Each parDefaut In {False, True}
                Call New ProduitFournisseur With {.ProduitFournisseurID = Guid.NewGuid(), .FK_ProduitID = p.ProduitID, .FK_FournisseurID = f.FournisseurID, .ParDefaut = parDefaut, .CoutCaisse = If(parDefaut, 42, 40)}.Insert()
            Next
            Call New ProduitACommander With {.FK_ProduitID = p.ProduitID, .QteC = 6, .DateCreation = Date.Now}.Insert()
            Call New MatriceCommande With {.MatriceID = Guid.NewGuid(), .FK_ProduitID = p.ProduitID, .lun = 2}.Insert()
        End Using
        Using Context.NewBrivorioDB()
            ' Looks up by the saved number, then follows the product's supplier key to reach its
            ' payment term and purchase account.
            Dim p = Produit.GetByNumero(numero)
            Assert.Equal(6D, ProduitACommander.Table.Single(Function(c) c.FK_ProduitID = p.ProduitID).QteC)
            Assert.Equal(42.0, p.GetDefaultProduitFournisseur().CoutCaisse)
            Dim f = Fournisseur.GetByFournisseurID(p.FK_FournisseurID)
            Assert.Equal(15, FournisseurTermePaiement.GetByID(f.TermePaiementID).NetJour)
            Assert.Equal("5010", FournisseurCompteAchat.GetByID(f.NumeroCompteAchatID).Numero)
            Assert.Equal(2, MatriceCommande.Table.Single(Function(m) m.FK_ProduitID = p.ProduitID).lun)
        End Using
    End Sub

    <Fact>
    Public Sub RecipeStepsListTheirIngredientsAcrossDatabases()
        ' The random value becomes the key of the adjustment type and is used to look it up again
        ' later.
        Dim cause = New Random().Next(1000, 1000000), platID As Guid
        Using Context.NewBrivorioDB(True)
            Dim plat = T.NewProduit(), farine = T.NewProduit()
            plat.Insert() : farine.Insert()
            platID = plat.ProduitID
            Dim r As New Recette With {.RecetteID = Guid.NewGuid(), .FK_ProduitID = plat.ProduitID, .Actif = True}
            Dim e As New EtapeRecette With {.EtapeRecetteID = Guid.NewGuid(), .FK_RecetteID = r.RecetteID, .Numero = 1, .Actif = True}
            r.Insert() : e.Insert()
            ' The ingredient line holds 250 in "g". The read-back converts it to kilograms.
            Call New ItemRecette With {.ItemRecetteID = Guid.NewGuid(), .FK_EtapeRecetteID = e.EtapeRecetteID, .FK_ProduitID = farine.ProduitID, .Ratio = 0.25F, .QteInit = 250, .UniteMesureInit = "g"}.Insert()
            Call New Ingredients With {.ProduitID = plat.ProduitID, .Ingredients = "farine"}.Insert()
            Call New TypeAjustInv With {.IdColumn = cause, .Type = "Perte"}.Insert()
            ' The two flour movements, -2.0 and 0.5, sum to the -1.5 asserted later.
            For Each q In {-2.0, 0.5}
                Call New ItemInvTransaction With {.ItemInvTransactionID = Guid.NewGuid(), .FK_TransactionID = r.RecetteID, .FK_ProduitID = farine.ProduitID, .Qte = q}.Insert()
            Next
            Dim vn = T.Filled(New ValeurNutritive With {.ValeurNutritiveID = Guid.NewGuid(), .FK_ProduitID = plat.ProduitID, .FK_MesureID = 1, .ParDefaut = True})
            ' The nutrient item is added to the collection before vn is inserted. The read-back
            ' expects exactly one item stored with it.
            vn.Items.Add(New ValeurNutritiveItem With {.FK_ValeurNutritiveID = vn.ValeurNutritiveID, .FK_NutrimentID = Nutriment.Sodium.ID, .Valeur = 600})
            vn.Insert()
        End Using
        Using Context.NewBrivorioDB()
            Dim plat = Recette.GetByFK_ProduitID(platID)
            ' Single at both levels requires exactly one step with exactly one ingredient.
            Dim item = plat.GetEtapes().Single().GetIngredients().Single()
            Assert.Equal(0.25F, item.Ratio)
            Assert.Equal(item.FK_ProduitID, item.GetProduit().ProduitID)
            ' 250 g in the recipe is 0.25 kg; a mass never converts to a volume.
            Assert.Equal(0.25, item.QteInit.Value * Unit.Convert(item.UniteMesureInit, "KG"), 6)
            ' "tasse" is expected to be an unknown unit, so GetUnit throws.
            Assert.Throws(Of InvalidOperationException)(Sub() Unit.GetUnit("tasse"))
            Assert.Equal("farine", Ingredients.GetByProduitID(plat.FK_ProduitID).Ingredients)
            Assert.Equal("Perte", TypeAjustInv.GetByIdColumn(cause).Type)
            Assert.Equal(-1.5, ItemInvTransaction.Table.Where(Function(i) i.FK_ProduitID = item.FK_ProduitID).Sum(Function(i) i.Qte))
            Dim vn = ValeurNutritive.GetByProduitID(plat.FK_ProduitID)
            ' 600 of sodium is expected to come out as 25 once GetDailyValue's result passes
            ' through CInt.
            Assert.Equal(25, CInt(Nutriment.Sodium.GetDailyValue(vn.Items.Single().Valeur)))
        End Using
    End Sub
End Class
