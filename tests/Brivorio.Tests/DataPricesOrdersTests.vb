Imports Brivorio.Configuration
Imports Brivorio.Database

''' <summary> B13 on the SQL stand-in: prices and price changes, web orders, deliveries. </summary>
Public Class DataPricesOrdersTests
    Public Sub New()
        Config.ConnectionString.Value = Environment.GetEnvironmentVariable("SQL_CONNECTION_STRING")
    End Sub

    ''' <summary> Fills what the schema keeps non-null and the test leaves unset: text with "", dates with now. </summary>
    Friend Shared Function Filled(Of T)(x As T) As T
        For Each p In GetType(T).GetProperties().Where(Function(q) q.CanWrite AndAlso q.GetIndexParameters().Length = 0)
            If p.PropertyType Is GetType(String) AndAlso p.GetValue(x) Is Nothing Then p.SetValue(x, "")
            If p.PropertyType Is GetType(Date) AndAlso CDate(p.GetValue(x)).Year < 1800 Then p.SetValue(x, Date.Now)
        Next
        Return x
    End Function

    Friend Shared Function NewProduit(Optional prix As Double = 7.5, Optional pct As Double = 25) As Produit
        Dim g = Mesure.Table.FirstOrDefault(Function(m) m.Nom = "g")
        If g Is Nothing Then
            g = New Mesure With {.MesureID = Guid.NewGuid(), .Nom = "g", .Visible = True, .ValeurEnGrammes = 1, .IsPoids = True}
            g.Insert(True)
        End If
        Dim n = Guid.NewGuid().ToString("N").Substring(0, 10)
        Return New Produit With {.ProduitID = Guid.NewGuid(), .Numero = n, .NumeroCaisse = "C" & n, .Nom = "P " & n, .Name = "", .Categorie = "", .Description = "",
            .LocPrin = "", .MessageRuptureInv = "", .FraisSecCong = "", .Provenance = "", .Prix = prix, .PctFournisseur = pct, .QteMesure = 500, .Multiple = 1,
            .QteParMesure = 12, .FK_MesureID = g.MesureID}
    End Function

    <Fact>
    Public Sub PrixDeVenteIsAMarginOnCostPerItemCaseOrUnit()
        Using Context.OpenBrivorioDB()
            Dim p = NewProduit()
            p.CoutCaisse = 60 : p.PctFournisseurCaisse = 20 : p.PctBPT = 50 : p.QtePrixPaquet = 3 : p.RabaisPrixPaquet = 1
            p.Insert(True)
            p = Produit.GetByAnyNumero(p.NumeroCaisse)
            Assert.Equal(10D, p.GetPrixDeVente())
            Assert.Equal(75D, p.GetPrixDeVente(New PrixDeVenteConfig With {.Type = PrixDeVenteType.Regulier, .Caisse = True}))
            ' 10.00 for 500 g is 20.00 a kilogram, 40.00 for two.
            Assert.Equal(40D, p.GetPrixDeVente(New PrixDeVenteConfig With {.Type = PrixDeVenteType.Actif, .Unit = Unit.Kilograms, .Quantity = 2, .Round = True}))
            Assert.Throws(Of IncompatibleUnitsException)(Sub() p.GetPrixDeVente(New PrixDeVenteConfig With {.Type = PrixDeVenteType.Regulier, .Unit = Unit.Liters}))
            Assert.True(p.HasRabais())
            p.BPT = True
            Assert.Equal(15D, p.GetPrixDeVente())

            Dim mm As New MixMatch With {.MixMatchID = Guid.NewGuid(), .Nom = "2 pour 5", .Numero = p.Numero, .Qte = 2, .PrixDeVente = 5, .Actif = True}
            mm.Insert()
            p.FK_MixMatchID = mm.MixMatchID
            BrivorioDB.SubmitChanges()
            Assert.False(Produit.GetByProduitID(p.ProduitID).HasRabais())
            Assert.Equal(5.0, MixMatch.GetByNumero(p.Numero).PrixDeVente)
        End Using
    End Sub

    <Fact>
    Public Sub PriceChangesWithoutUserGoToTheUserWhoMadeThem()
        Using Context.OpenBrivorioDB()
            Dim p = NewProduit()
            BrivorioDB.ExecuteCommand("INSERT INTO ModificationPrix (ProduitID, IsNew, Prix, PctFournisseur, PctBPT, CoutCaisse, PctFournisseurCaisse, PctBPTCaisse, BPT, QtePrixPaquet, RabaisPrixPaquet, QteParMesure, QteMesure, Multiple, MultipleAchat, DateModification) VALUES ({0}, 1, 9, 25, 0, 0, 0, 0, 0, 0, 0, 1, 1, 1, 1, {1})", p.ProduitID, Date.Now)
            ModificationPrix.SetUtilisateur(7)
            Assert.Equal(7, ModificationPrix.Table.Single(Function(m) m.ProduitID = p.ProduitID).FK_UtilisateurID)
        End Using
    End Sub

    <Fact>
    Public Sub CodeReductionKeepsItsItemsInOrder()
        Using Context.NewBrivorioDB(True)
            Dim code As New CodeReduction With {.CodeReductionID = Guid.NewGuid(), .Numero = "R1", .Montant = 20, .MontantRestant = 12.5, .Notes = "", .NotesEn = "", .CommentaireInterne = "", .DateEmission = Date.Today}
            code.Insert()
            For i = 2 To 1 Step -1
                Call New CodeReductionItem With {.CodeReductionItemID = Guid.NewGuid(), .FK_CodeReductionID = code.CodeReductionID, .FK_ProduitID = Guid.NewGuid(), .Ordre = i, .Numero = "N" & i, .Nom = "", .Format = ""}.Insert()
            Next
        End Using
        Using Context.NewBrivorioDB()
            Dim code = CodeReduction.Table.OrderByDescending(Function(c) c.DateEmission).First(Function(c) c.Numero = "R1")
            Assert.Equal(12.5, code.MontantRestant)
            Assert.Equal({"N1", "N2"}, CodeReductionItem.Table.Where(Function(i) i.FK_CodeReductionID = code.CodeReductionID).OrderBy(Function(i) i.Ordre).Select(Function(i) i.Numero).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub WebOrderTakesItsItemsOutOfInventoryAndPutsThemBack()
        Using Context.OpenBrivorioDB()
            Dim p = NewProduit()
            p.Insert()
            Call New Inventaire With {.ProduitID = p.ProduitID, .Quantite = 10, .TotalVendu = 1}.Insert()
            Dim adresse As New CommandeWebAdresse With {.CommandeWebAdresseID = Guid.NewGuid(), .Adresse = "1 rue Tremblay", .Ville = "Québec", .CodePostal = "G1A 1A1"}
            Dim cw As New CommandeWeb With {.CommandeWebID = Guid.NewGuid(), .NumeroTrans = "W-" & p.Numero, .DateCreation = Date.Now, .DateDebutExpedition = Date.Now, .DateFinExpedition = Date.Now,
                .StatutCourriel = "", .StatutPaiement = "", .Commentaire = "", .LanguePreference = "fr", .AdresseLivraison = adresse}
            cw.Items.Add(New CommandeWebItem With {.CommandeWebItemID = Guid.NewGuid(), .FK_CommandeWebID = cw.CommandeWebID, .FK_ProduitID = p.ProduitID, .Qte = 3, .CodeBarres = "", .Nom = "", .Format = "", .Categorie = "", .Name = "",
                .FormatVente = "", .FormatPrix = "", .SousCategorie = "", .SubCategory = "", .FK_ProduitIDDemux = ""})
            cw.Insert(True)

            cw = CommandeWeb.GetByNumeroTrans("W-" & p.Numero)
            Assert.Equal("1 rue Tremblay", cw.AdresseLivraison.Adresse)
            cw.ApplyToInventory(False)
            BrivorioDB.Refresh(Data.Linq.RefreshMode.OverwriteCurrentValues, Inventaire.GetByProduitID(p.ProduitID))
            Assert.Equal(7.0, Inventaire.GetByProduitID(p.ProduitID).Quantite)
            Assert.Equal(4.0, Inventaire.GetByProduitID(p.ProduitID).TotalVendu)
            cw.ApplyToInventory(True)
            BrivorioDB.Refresh(Data.Linq.RefreshMode.OverwriteCurrentValues, Inventaire.GetByProduitID(p.ProduitID))
            Assert.Equal(10.0, Inventaire.GetByProduitID(p.ProduitID).Quantite)
        End Using
    End Sub

    <Fact>
    Public Sub CurrentDeliveryIsTheNewestNotCancelledOne()
        Dim cw As New CommandeWeb With {.CommandeWebID = Guid.NewGuid(), .NumeroTrans = "L", .DateCreation = Date.Now, .DateDebutExpedition = Date.Now, .DateFinExpedition = Date.Now,
            .StatutCourriel = "", .StatutPaiement = "", .Commentaire = "", .LanguePreference = "fr"}
        Using Context.NewBrivorioDB(True)
            cw.Insert()
            For Each s In {(10, -2), (40, -1), (20, 0)}
                Call New Livraison With {.LivraisonID = Guid.NewGuid(), .FK_CommandeID = cw.CommandeWebID, .Statut = CByte(s.Item1), .DateCreation = Date.Now.AddDays(s.Item2), .Transporteur = "T" & s.Item1}.Insert()
            Next
            BrivorioDB.ExecuteCommand("INSERT INTO LivraisonPlage (JourSem, HeureDebut, HeureFin, MaxParPlage) VALUES ({0}, 9, 12, 4)", "LUN") ' no key mapped
            Call New LivraisonCustomAddress With {.AddressLine = "2 rue " & cw.CommandeWebID.ToString()}.Insert()
        End Using
        Using Context.NewBrivorioDB()
            Dim cmd = CommandeWeb.GetByCommandeWebID(cw.CommandeWebID)
            Assert.Equal("T20", cmd.GetCurrentLivraison().Transporteur)
            cmd.GetCurrentLivraison().Statut = 40
            Assert.Equal("T10", cmd.GetCurrentLivraison().Transporteur)
            cmd.GetCurrentLivraison().Statut = 40
            Assert.Equal("T20", cmd.GetCurrentLivraison().Transporteur) ' all at 40: the newest one
            cmd.Livraisons.Clear()
            Assert.Null(cmd.GetCurrentLivraison())
            Assert.Equal(4, LivraisonPlage.GetByJourSemAndHeureDebutAndHeureFin("LUN", 9, 12).MaxParPlage)
            Assert.NotEqual(0, LivraisonCustomAddress.GetByAddressLine("2 rue " & cw.CommandeWebID.ToString()).ID)
        End Using
    End Sub
End Class
