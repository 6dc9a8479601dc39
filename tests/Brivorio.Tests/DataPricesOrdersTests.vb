Imports Brivorio.Configuration
Imports Brivorio.Database

''' <summary> Prices and price changes, web orders, deliveries, on the SQL stand-in. </summary>
Public Class DataPricesOrdersTests
    ''' <summary>
    ''' Sets the shared connection string before each fact.
    ''' </summary>
    Public Sub New()
        Config.ConnectionString.Value = Environment.GetEnvironmentVariable("SQL_CONNECTION_STRING")
    End Sub

    ''' <summary> Fills what the schema keeps non-null and the test leaves unset: text with "", dates with now. </summary>
    Friend Shared Function Filled(Of T)(x As T) As T
        ' Only writable properties without index parameters are touched. Nullable Date properties
        ' have a different type from Date, so they stay as they are.
        For Each p In GetType(T).GetProperties().Where(Function(q) q.CanWrite AndAlso q.GetIndexParameters().Length = 0)
            If p.PropertyType Is GetType(String) AndAlso p.GetValue(x) Is Nothing Then p.SetValue(x, "")
            ' An unset Date holds year 1, so the year-1800 cut-off catches it and replaces it with
            ' the current time.
            If p.PropertyType Is GetType(Date) AndAlso CDate(p.GetValue(x)).Year < 1800 Then p.SetValue(x, Date.Now)
        Next
        ' The same object is returned, so a call can wrap an object initializer.
        Return x
    End Function

    Friend Shared Function NewProduit() As Produit
        ' The "g" measure is reused if it exists and inserted only once otherwise.
        Dim g = Mesure.Table.FirstOrDefault(Function(m) m.Nom = "g")
        If g Is Nothing Then
            g = New Mesure With {.MesureID = Guid.NewGuid(), .Nom = "g", .Visible = True, .ValeurEnGrammes = 1, .IsPoids = True}
            g.Insert(True)
        End If
        ' Ten hex characters from a new GUID give each product a number no other run is likely to
        ' share.
        Dim n = Guid.NewGuid().ToString("N").Substring(0, 10)
        ' With Prix 7.5 and PctFournisseur 25 the unit price works out to 7.50 / (1 - 0.25) =
        ' 10.00, which several tests expect. The product is returned uninserted, so each caller
        ' calls Insert itself.
        Return Filled(New Produit With {.ProduitID = Guid.NewGuid(), .Numero = n, .NumeroCaisse = "C" & n, .Prix = 7.5, .PctFournisseur = 25, .QteMesure = 500, .Multiple = 1, .QteParMesure = 12, .FK_MesureID = g.MesureID})
    End Function

    <Fact>
    Public Sub PrixDeVenteIsAMarginOnCostPerItemCaseOrUnit()
        Using Context.OpenBrivorioDB()
            Dim p = NewProduit()
            ' The case price is 60 / (1 - 0.20) = 75, and with BPT set the unit price becomes 7.50
            ' / (1 - 0.50) = 15. The package price of 3 with a discount of 1 is what makes
            ' HasRabais true.
            p.CoutCaisse = 60 : p.PctFournisseurCaisse = 20 : p.PctBPT = 50 : p.QtePrixPaquet = 3 : p.RabaisPrixPaquet = 1
            p.Insert(True)
            ' Reading back by NumeroCaisse shows that GetByAnyNumero also accepts the register
            ' number.
            p = Produit.GetByAnyNumero(p.NumeroCaisse)
            ' Plain call: 7.50 / (1 - 0.25) = 10.
            Assert.Equal(10D, p.GetPrixDeVente())
            Assert.Equal(75D, p.GetPrixDeVente(New PrixDeVenteConfig With {.Type = PrixDeVenteType.Regulier, .Caisse = True}))
            ' 10.00 for 500 g is 20.00 a kilogram, 40.00 for two.
            Assert.Equal(40D, p.GetPrixDeVente(New PrixDeVenteConfig With {.Type = PrixDeVenteType.Actif, .Unit = Unit.Kilograms, .Quantity = 2, .Round = True}))
            ' The product is sold by mass, so asking for a price per liter throws
            ' IncompatibleUnitsException.
            Assert.Throws(Of IncompatibleUnitsException)(Sub() p.GetPrixDeVente(New PrixDeVenteConfig With {.Type = PrixDeVenteType.Regulier, .Unit = Unit.Liters}))
            Assert.True(p.HasRabais())
            p.BPT = True
            Assert.Equal(15D, p.GetPrixDeVente())

            Dim mm As New MixMatch With {.MixMatchID = Guid.NewGuid(), .Nom = "2 pour 5", .Numero = p.Numero, .Qte = 2, .PrixDeVente = 5, .Actif = True}
            mm.Insert()
            p.FK_MixMatchID = mm.MixMatchID
            ' The mix-match key is submitted before the fresh read. With a mix-match set,
            ' HasRabais is false even though the package discount values are still there.
            BrivorioDB.SubmitChanges()
            Assert.False(Produit.GetByProduitID(p.ProduitID).HasRabais())
            Assert.Equal(5.0, MixMatch.GetByNumero(p.Numero).PrixDeVente)
        End Using
    End Sub

    <Fact>
    Public Sub PriceChangesGoToTheirUserAndDiscountCodesKeepTheirItemsInOrder()
        Dim p As Produit, code = Guid.NewGuid()
        Using Context.NewBrivorioDB(True)
            p = NewProduit()
            ' {0} and {1} are bound as parameters to the product ID and the current time.
            ' SetUtilisateur(7) is then expected to give this row user 7.
            BrivorioDB.ExecuteCommand("INSERT INTO ModificationPrix (ProduitID, IsNew, Prix, PctFournisseur, PctBPT, CoutCaisse, PctFournisseurCaisse, PctBPTCaisse, BPT, QtePrixPaquet, RabaisPrixPaquet, QteParMesure, QteMesure, Multiple, MultipleAchat, DateModification) VALUES ({0}, 1, 9, 25, 0, 0, 0, 0, 0, 0, 0, 1, 1, 1, 1, {1})", p.ProduitID, Date.Now) ' no key mapped
            ModificationPrix.SetUtilisateur(7)
            Call Filled(New CodeReduction With {.CodeReductionID = code, .Montant = 20, .MontantRestant = 12.5}).Insert()
            ' Items are inserted with Ordre 2 first, so only the OrderBy in the read-back, not
            ' insertion order, yields N1 then N2.
            For i = 2 To 1 Step -1
                Call Filled(New CodeReductionItem With {.CodeReductionItemID = Guid.NewGuid(), .FK_CodeReductionID = code, .FK_ProduitID = p.ProduitID, .Ordre = i, .Numero = "N" & i}).Insert()
            Next
        End Using
        Using Context.NewBrivorioDB()
            Assert.Equal(7, ModificationPrix.Table.Single(Function(m) m.ProduitID = p.ProduitID).FK_UtilisateurID)
            Assert.Equal(12.5, CodeReduction.GetByCodeReductionID(code).MontantRestant)
            Assert.Equal({"N1", "N2"}, CodeReductionItem.Table.Where(Function(i) i.FK_CodeReductionID = code).OrderBy(Function(i) i.Ordre).Select(Function(i) i.Numero))
        End Using
    End Sub

    <Fact>
    Public Sub WebOrderTakesItsItemsOutOfInventoryAndPutsThemBack()
        ' Declared outside the blocks so the second context can find the order by the product's
        ' number.
        Dim p As Produit
        Using Context.NewBrivorioDB(True)
            p = NewProduit()
            p.Insert()
            ' Stock starts at 10, with 1 already sold.
            Call New Inventaire With {.ProduitID = p.ProduitID, .Quantite = 10, .TotalVendu = 1}.Insert()
            ' The dictionary is the service's extension settings, and the read-back must return
            ' "42" for "compte".
            Dim service = Filled(New CommandeWebServiceLivraison With {.CommandeWebServiceLivraisonID = Guid.NewGuid(), .Nom = "Vélo", .ExtensionConfigDict = New Dictionary(Of String, String) From {{"compte", "42"}}})
            Dim cw = Filled(New CommandeWeb With {.CommandeWebID = Guid.NewGuid(), .NumeroTrans = "W-" & p.Numero, .FK_ServiceLivraisonID = service.CommandeWebServiceLivraisonID,
                .AdresseLivraison = New CommandeWebAdresse With {.CommandeWebAdresseID = Guid.NewGuid(), .Adresse = "1 rue Tremblay", .CodePostal = "G1A 1A1"}})
            cw.Items.Add(Filled(New CommandeWebItem With {.CommandeWebItemID = Guid.NewGuid(), .FK_CommandeWebID = cw.CommandeWebID, .FK_ProduitID = p.ProduitID, .Qte = 3}))
            cw.Boites.Add(Filled(New CommandeWebDetailBoite With {.CommandeWebDetailBoiteID = Guid.NewGuid(), .FK_CommandeWebID = cw.CommandeWebID, .Poids = 2.5}))
            ' The service goes in before the order that refers to it by key.
            service.Insert() : cw.Insert()
            Call Filled(New CommandeWebCodeReduction With {.CommandeWebCodeReductionID = Guid.NewGuid(), .FK_CommandeWebID = cw.CommandeWebID, .Montant = 5}).Insert()
            Call Filled(New CommandeWebPaiement With {.CommandeWebPaiementID = Guid.NewGuid(), .FK_CommandeWebID = cw.CommandeWebID, .ValuePayment = 25, .ResponseCode = 1}).Insert()
            ' The postal code matches the order's delivery address, so the lookup by service and
            ' code finds this row.
            Call New LivraisonServiceCodePostal With {.FK_CommandeWebServiceLivraisonID = service.CommandeWebServiceLivraisonID, .CodePostal = "G1A 1A1"}.Insert(True)
        End Using
        Using Context.NewBrivorioDB()
            Dim cw = CommandeWeb.GetByNumeroTrans("W-" & p.Numero)
            Assert.Equal("1 rue Tremblay", cw.AdresseLivraison.Adresse)
            Assert.Equal(2.5, cw.Boites.Single().Poids)
            Dim service = CommandeWebServiceLivraison.GetByCommandeWebServiceLivraisonID(cw.FK_ServiceLivraisonID.Value)
            Assert.Equal("42", service.ExtensionConfigDict("compte"))
            Assert.Null(service.ExtensionType) ' no plug-in assembly
            Assert.NotNull(LivraisonServiceCodePostal.GetByFK_CommandeWebServiceLivraisonIDAndCodePostal(service.CommandeWebServiceLivraisonID, cw.AdresseLivraison.CodePostal))
            Assert.Equal({25.0, 5.0}, {CommandeWebPaiement.Table.Single(Function(x) x.FK_CommandeWebID = cw.CommandeWebID).ValuePayment, CommandeWebCodeReduction.Table.Single(Function(x) x.FK_CommandeWebID = cw.CommandeWebID).Montant})
            ' Applying without reversal takes the item's 3 out: quantity 10 - 3 = 7 and sold 1 + 3
            ' = 4. OverwriteCurrentValues replaces the cached Inventaire object with the stored
            ' row, so the assertions see what was written to the database.
            cw.ApplyToInventory(False)
            BrivorioDB.Refresh(Data.Linq.RefreshMode.OverwriteCurrentValues, Inventaire.GetByProduitID(p.ProduitID))
            Assert.Equal(7.0, Inventaire.GetByProduitID(p.ProduitID).Quantite)
            Assert.Equal(4.0, Inventaire.GetByProduitID(p.ProduitID).TotalVendu)
            ' Passing True puts the 3 back, giving 7 + 3 = 10.
            cw.ApplyToInventory(True)
            BrivorioDB.Refresh(Data.Linq.RefreshMode.OverwriteCurrentValues, Inventaire.GetByProduitID(p.ProduitID))
            Assert.Equal(10.0, Inventaire.GetByProduitID(p.ProduitID).Quantite)
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryButtonLineTakesTheProductsPriceFormatAndFrenchCategory()
        Using Context.NewBrivorioDB(True)
            ' The category and subcategory carry French and English names, so the line can be
            ' checked to take each from the right field.
            Dim cat = Filled(New Categorie With {.Description = "Épicerie", .DescriptionEn = "Grocery"})
            cat.Insert(True)
            Dim sc = Filled(New SousCategorie With {.Description = "Pâtes", .DescriptionEn = "Pasta", .Categorie = cat.ID})
            sc.Insert(True)
            Dim p = NewProduit()
            p.SousCategorie = CShort(sc.ID)
            p.Insert()
            ' A default supplier link is stored for the product. The supplier ID is only a fresh
            ' GUID.
            Call Filled(New ProduitFournisseur With {.ProduitFournisseurID = Guid.NewGuid(), .FK_ProduitID = p.ProduitID, .FK_FournisseurID = Guid.NewGuid(), .ParDefaut = True}).Insert(True)
            ' A line built for a sale is expected to take quantity 1, price 10.00 (7.50 / 0.75),
            ' format "500 g" from QteMesure and the g measure, and the French and English category
            ' names.
            Dim item As New CommandeWebItem(Guid.NewGuid(), p.ProduitID, LivraisonBoutonMode.Vente)
            Assert.Equal({"1", "10", "500 g", "Pâtes", "Pasta", "Épicerie"}, {CStr(item.Qte), CStr(item.Prix), item.FormatVente, item.SousCategorie, item.SubCategory, item.Categorie})
            item.Insert()
            ' Once one line of the order is inserted, a new line for the same order gets Ordre 2.
            Assert.Equal(2, New CommandeWebItem(item.FK_CommandeWebID, p.ProduitID, LivraisonBoutonMode.Vente).Ordre) ' the first line is not submitted yet
        End Using
    End Sub

    <Fact>
    Public Sub CurrentDeliveryIsTheNewestNotCancelledOne()
        Dim cw = Filled(New CommandeWeb With {.CommandeWebID = Guid.NewGuid(), .NumeroTrans = "L"})
        Using Context.NewBrivorioDB(True)
            cw.Insert()
            ' Each tuple is a status and a day offset: T10 is two days old, T40 one day and T20
            ' new. The test treats status 40 as excluded and expects T20, the newest remaining.
            For Each s In {(10, -2), (40, -1), (20, 0)}
                Call New Livraison With {.LivraisonID = Guid.NewGuid(), .FK_CommandeID = cw.CommandeWebID, .Statut = CByte(s.Item1), .DateCreation = Date.Now.AddDays(s.Item2), .Transporteur = "T" & s.Item1}.Insert()
            Next
            Call New LivraisonPlage With {.JourSem = "LUN", .HeureDebut = 9, .HeureFin = 12, .MaxParPlage = 4}.Insert()
            Call New LivraisonCustomAddress With {.AddressLine = "2 rue " & cw.CommandeWebID.ToString()}.Insert()
            ' The order's ID serves only as a unique value to find this button again.
            Call New LivraisonBouton With {.Ordre = 1, .Nom = "Frais " & cw.CommandeWebID.ToString(), .FK_ProduitID = cw.CommandeWebID, .Mode = 1}.Insert()
            Call New LivraisonRouteItem With {.FK_UtilisateurID = 7, .Type = 2, .String = cw.CommandeWebID.ToString()}.Insert()
        End Using
        Using Context.NewBrivorioDB()
            Dim cmd = CommandeWeb.GetByCommandeWebID(cw.CommandeWebID)
            Assert.Equal("T20", cmd.GetCurrentLivraison().Transporteur)
            ' The status is changed only in memory, and the next call sees it, so the choice is
            ' made from the loaded Livraisons collection. T20 is now excluded, so the older T10 is
            ' chosen.
            cmd.GetCurrentLivraison().Statut = 40
            Assert.Equal("T10", cmd.GetCurrentLivraison().Transporteur)
            cmd.GetCurrentLivraison().Statut = 40
            Assert.Equal("T20", cmd.GetCurrentLivraison().Transporteur) ' all at 40: the newest one
            ' With the collection empty there is no current delivery, and the call returns
            ' Nothing.
            cmd.Livraisons.Clear()
            Assert.Null(cmd.GetCurrentLivraison())
            Assert.Equal(4, LivraisonPlage.GetByJourSemAndHeureDebutAndHeureFin("LUN", 9, 12).MaxParPlage)
            Assert.NotEqual(0, LivraisonCustomAddress.GetByAddressLine("2 rue " & cw.CommandeWebID.ToString()).ID)
            Assert.Equal(1, LivraisonBouton.Table.Single(Function(b) b.FK_ProduitID = cw.CommandeWebID).Mode)
            Assert.Equal(2, LivraisonRouteItem.Table.Single(Function(r) r.String = cw.CommandeWebID.ToString()).Type)
            cmd.ChargerCompte = 1
            Dim recue As New CommandeWeb
            ' ToDto then FromDto copies the order into an empty one, checking that ChargerCompte
            ' survives the conversion.
            Brivorio.REST.ServeurCentral.Dto.DtoConversion.FromDto(recue, Brivorio.REST.ServeurCentral.Dto.DtoConversion.ToDto(cmd))
            Assert.Equal(1, recue.ChargerCompte) ' the account charge goes to the central server and back
        End Using
    End Sub
End Class
