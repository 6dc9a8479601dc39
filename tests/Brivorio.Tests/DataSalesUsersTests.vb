Imports Brivorio.Configuration
Imports Brivorio.Database
Imports T = Brivorio.Tests.DataPricesOrdersTests

''' <summary> Sales and cash, users and permissions, labels, files and workstations, on the SQL stand-in. </summary>
Public Class DataSalesUsersTests
    Public Sub New()
        Config.ConnectionString.Value = Environment.GetEnvironmentVariable("SQL_CONNECTION_STRING")
    End Sub

    <Fact>
    Public Sub SaleItemsPaymentsAndTheClosingOfTheirLotAddUp()
        ' One GUID ties together the lot, its card totals, its closing and the expense row.
        Dim lot = Guid.NewGuid()
        Using Context.NewBrivorioDB(True)
            ' "V1" repeats across runs, so the read-back takes the newest such sale. Filled sets
            ' its DateCreation to the current time.
            Dim tr = T.Filled(New Transaction With {.TransactionID = Guid.NewGuid(), .Numero = "V1"})
            tr.Insert()
            ' 4 × 2 + 4 × 0.5 = 10. This matches the payment of 10, the lot total of 10 and the
            ' drawer going from 100 to 110.
            For Each q In {2.0, 0.5}
                Call T.Filled(New ItemTransaction With {.ItemTransactionID = Guid.NewGuid(), .FK_TransactionID = tr.TransactionID, .PrixUnitaire = 4, .Quantite = q}).Insert()
            Next
            Call T.Filled(New PaiementTransaction With {.PaiementTransactionID = Guid.NewGuid(), .FK_TransactionID = tr.TransactionID, .MontantPaiement = 10}).Insert()
            Call T.Filled(New TPVInfoLot With {.TPVLotID = lot, .BATCH_TOTAL = 10}).Insert()
            Call New TPVInfoLot_Totaux With {.TPVTotauxID = Guid.NewGuid(), .FK_TPVLotID = lot, .TypeCarte = "VISA", .NombreTransaction = 1, .MontantTotal = 10}.Insert()
            Call T.Filled(New FermetureLot With {.FermetureLotID = Guid.NewGuid(), .FK_TPVLotID = lot, .ArgentTiroirDebut = 100, .ArgentTiroirFin = 110}).Insert()
            ' The lot GUID as text is the Numero, so this row can be found again.
            Call T.Filled(New RemboursementDepenseTransaction With {.Numero = lot.ToString(), .Montant = 8, .Total = 9.2}).Insert()
        End Using
        Using Context.NewBrivorioDB()
            Dim tr = Transaction.Table.OrderByDescending(Function(x) x.DateCreation).First(Function(x) x.Numero = "V1")
            Assert.Equal(10.0, ItemTransaction.Table.Where(Function(i) i.FK_TransactionID = tr.TransactionID).Sum(Function(i) i.PrixUnitaire * i.Quantite))
            Assert.Equal(10.0, PaiementTransaction.Table.Where(Function(p) p.FK_TransactionID = tr.TransactionID).Sum(Function(p) p.MontantPaiement))
            Dim fermeture = FermetureLot.Table.Single(Function(f) f.FK_TPVLotID = lot)
            ' BATCH_TOTAL is converted with CDec so it compares with the drawer difference as a
            ' Decimal.
            Assert.Equal(CDec(TPVInfoLot.GetByTPVLotID(lot).BATCH_TOTAL), fermeture.ArgentTiroirFin - fermeture.ArgentTiroirDebut)
            Assert.Equal("VISA", TPVInfoLot_Totaux.Table.Single(Function(x) x.FK_TPVLotID = lot).TypeCarte)
            Assert.Equal(9.2D, RemboursementDepenseTransaction.Table.Single(Function(x) x.Numero = lot.ToString()).Total)
        End Using
    End Sub

    <Fact>
    Public Sub UsersLogInAndInheritPermissionsFromTheirGroupsAndSuperiors()
        Dim n = Guid.NewGuid().ToString("N").Substring(0, 8)
        Using Context.NewBrivorioDB(True)
            ' The chef is inserted with Insert(True) first because the clerk's FK_SuperiorID needs
            ' chef.ID.
            Dim chef = T.Filled(New Utilisateur With {.Numero = "A" & n, .Nom = "Chef"})
            chef.Insert(True)
            Dim commis = T.Filled(New Utilisateur With {.Numero = "B" & n, .Nom = "Commis", .FK_SuperiorID = chef.ID})
            Dim ancien = T.Filled(New Utilisateur With {.Nom = "Parti"})
            ' Filled would have put "" in Numero, so it is set back to Nothing afterwards to store
            ' a user with no number.
            ancien.Numero = Nothing
            Dim g = T.Filled(New Groupe With {.Nom = "Caisse " & n})
            commis.Insert() : ancien.Insert() : g.Insert()
            ' The clerk's and group's IDs are used right after, so the rows are submitted first.
            BrivorioDB.SubmitChanges()
            ' The clerk gets Remboursement only through the group and ModeManuel directly, so the
            ' implicit and explicit checks below can tell the two apart.
            UtilisateurGroupe.Insert(commis.ID, g.ID)
            GroupePermission.Insert(g.ID, Permission.Caisse.Remboursement.ID)
            UtilisateurPermission.Insert(commis.ID, Permission.Caisse.ModeManuel.ID)
            ' A random offset of up to 100000 seconds makes this row's time unlikely to clash with
            ' earlier runs, so GetByTime finds it.
            Call T.Filled(New Journalisation With {.Time = New Date(2026, 3, 1, 8, 30, 0).AddSeconds(New Random().Next(100000)), .Type = n}).Insert()
        End Using
        Using Context.NewBrivorioDB(True)
            Dim commis As Utilisateur = Nothing
            ' Login fills commis through its second argument when the number exists. An unknown
            ' number returns False.
            Assert.True(Utilisateur.Login("B" & n, commis))
            Assert.False(Utilisateur.Login("C" & n))
            ' Super must be the very same instance that GetByNumero returns for "SUPER_NUMERO".
            Assert.Same(Utilisateur.Super, Utilisateur.GetByNumero("SUPER_NUMERO"))
            Dim chef = Utilisateur.GetByNumero("A" & n)
            Assert.True(chef.IsSuperiorOf(commis))
            Assert.False(commis.IsSuperiorOf(chef))
            Assert.True(commis.HasPermissionImplicit(Permission.Caisse.Remboursement) And Not commis.HasPermissionExplicit(Permission.Caisse.Remboursement))
            Assert.True(commis.HasPermission(Permission.Caisse.ModeManuel))
            Assert.False(commis.HasPermission(Permission.GestionDeProduits.Gestion))
            Assert.True(chef.IsOnlyAdmin() = False AndAlso Utilisateur.Super.HasPermission(Permission.GestionDeProduits.Gestion))
            Dim j = Journalisation.Table.Single(Function(x) x.Type = n)
            Assert.Equal(n, Journalisation.GetByTime(j.Time).Type)
            commis.Delete() ' its group and permission rows go with it
        End Using
        Using Context.NewBrivorioDB()
            Assert.Null(Utilisateur.GetByNumero("B" & n))
            ' The group is found by its run-specific name, and no user link to it may remain after
            ' the clerk is deleted.
            Assert.False(UtilisateurGroupe.Table.Any(Function(ug) ug.FK_GroupeID = Groupe.Table.Single(Function(x) x.Nom = "Caisse " & n).ID))
        End Using
    End Sub

    <Fact>
    Public Sub LabelsTheirPrintsPhotosAndFileData()
        Using Context.OpenBrivorioDB()
            Dim p = T.NewProduit()
            ' Each tuple is the label's setting, the starting flag and the expected flag. Traced:
            ' 1 turns false into true, 0 turns true into false, and 2 leaves true as true.
            For Each v In {(CByte(1), False, True), (CByte(0), True, False), (CByte(2), True, True)}
                p.NouvEtiqReq = v.Item2
                Call New Etiquette With {.SetNouvEtiqReq = v.Item1}.DoSetNouvEtiqReq(p)
                Assert.Equal(v.Item3, p.NouvEtiqReq)
            Next
            ' The two-section list must come back in the same order after the round trip.
            Dim etq = T.Filled(New Etiquette With {.Nom = "Prix " & p.Numero, .SectionsList = {"haut", "bas"}})
            etq.Insert(True)
            Call T.Filled(New EtiquetteImpression With {.FK_EtiquetteID = etq.ID, .ProduitID = p.ProduitID, .Count = 3}).Insert(True)
            Assert.Equal({"haut", "bas"}, Etiquette.GetByNom("Prix " & p.Numero).SectionsList)
            Assert.Equal(3, EtiquetteImpression.Table.Single(Function(x) x.FK_EtiquetteID = etq.ID).Count)
            Dim photo As New Photo With {.PhotoID = Guid.NewGuid(), .Data = New Data.Linq.Binary({7, 8})}
            photo.Insert(True)
            Assert.Equal(New Byte() {7, 8}, Photo.GetByPhotoID(photo.PhotoID).Data.ToArray())

            ' SetData writes an ID back into id. After the second call the first ID returns no
            ' data, so a new write replaces the earlier row.
            Dim id = Guid.Empty
            FileData.SetData(id, {1, 2, 3})
            Dim first = id
            FileData.SetData(id, {4, 5})
            Assert.Null(FileData.GetData(first))
            Dim ms As New MemoryStream
            FileData.GetData(id).CopyTo(ms)
            Assert.Equal(New Byte() {4, 5}, ms.ToArray())
            ' The first delete succeeds; the second finds nothing and returns False.
            Assert.True(FileData.TryDelete(id))
            Assert.False(FileData.TryDelete(id))
        End Using
    End Sub

    <Fact>
    Public Sub WorkstationsRegisterCheckTheirNonceAndStayWithinTheLimit()
        Using Context.OpenBrivorioDB()
            ' A fresh workstation ID makes Register create a new row, which is expected to start
            ' inactive.
            Config.PosteID.Value = Guid.NewGuid()
            Poste.Register()
            BrivorioDB.SubmitChanges()
            Dim ici = Poste.GetByID()
            Assert.False(ici.Actif)
            Assert.True(ici.CheckNonce())
            ' Once the row's nonce is 5, CheckNonce fails with no local nonce and with 6, and
            ' passes only when the local value matches.
            ici.Nonce = 5
            Config.PosteNonce.Delete()
            Assert.False(ici.CheckNonce())
            Config.PosteNonce.Value = 6
            Assert.False(ici.CheckNonce())
            Config.PosteNonce.Value = 5
            Assert.True(ici.CheckNonce())

            ' The most recently used ones stay active; one never used goes first.
            Dim ids = {1, 2, 3, 0}.Select(Function(d) T.Filled(New Poste With {.ID = Guid.NewGuid(), .Actif = True, .LastAccess = If(d = 0, Nothing, New Date?(Date.Now.AddYears(50).AddMilliseconds(10 * d)))})).ToList()
            ' LastAccess set 50 years ahead, plus 10, 20 and 30 ms, makes these three the most
            ' recently used. The fourth has none. Cleanup(2) must leave exactly two active
            ' overall, the ones at 30 and 20 ms, which turns the other two and the registered one
            ' off.
            ids.ForEach(Sub(x) x.Insert())
            BrivorioDB.SubmitChanges()
            Poste.Cleanup(2)
            BrivorioDB.SubmitChanges()
            Assert.Equal(2, Poste.ActifCount)
            Assert.Equal({False, True, True, False}, ids.Select(Function(x) Poste.GetByID(x.ID).Actif).ToArray())
        End Using
    End Sub
End Class
