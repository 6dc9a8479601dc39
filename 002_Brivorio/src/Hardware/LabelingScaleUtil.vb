' Sends product data to the labeling scale. Eligible active products are selected, converted to
' the scale's product type and sent, and the BalEtqDirty flag records which ones still need
' sending. TryUpdateProduit handles one product and starts the device if needed, while
' UpdateProduits sends all products or only the dirty ones. Both save the flags through
' SubmitChanges inside an open database context.
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Logging
Imports Brivorio.Extensions.Hardware
Imports Brivorio.Util

Namespace Hardware
    Public Module LabelingScaleUtil
        Private Function ToBalanceEtiqueteuseProduit(source As Database.Produit) As Extensions.Hardware.Produit
            Dim ret As New Extensions.Hardware.Produit
            ret.Numero = source.Numero
            ret.Nom = source.Nom
            ' The price sent is the active selling price, rounded, and given per kilogram for
            ' products sold by weight.
            Dim cfg As New PrixDeVenteConfig
            cfg.Type = PrixDeVenteType.Actif
            cfg.Round = True
            If source.AuPoids Then cfg.Unit = Unit.Kilograms
            ret.Prix = source.GetPrixDeVente(cfg)
            ret.AuPoids = source.AuPoids
            ' A zero or negative value is left unset rather than copied.
            If source.JoursMeilleurAvant > 0 Then ret.JoursMeilleurAvant = source.JoursMeilleurAvant
            Dim produitIngredients = Ingredients.GetByProduitID(source.ProduitID)
            If produitIngredients IsNot Nothing Then
                ret.Ingredients = produitIngredients.Ingredients.NullIfEmpty
            End If

            Return ret
        End Function

        Public Sub ReloadBalanceEtiqueteuse()
            If Hardware.IsHardwareLoaded(HW.BalanceEtiqueteuse) Then Hardware.CloseHardware(HW.BalanceEtiqueteuse)
            Hardware.InitHardware(HW.BalanceEtiqueteuse)
        End Sub

        Public Sub TryUpdateProduit(produitID As Guid)
            If Config.Hardware.EnableLabelingScale.Value Then
                Using Context.OpenBrivorioDB(False)
                    Dim produit = GetBalanceEtiqueteuseProduits(False).FirstOrDefault(Function(p) p.ProduitID = produitID)
                    If produit Is Nothing Then Exit Sub
                    Dim scaleProduit = ToBalanceEtiqueteuseProduit(produit)
                    Try
                        If Not Hardware.IsHardwareLoaded(HW.BalanceEtiqueteuse) Then Hardware.InitHardware(HW.BalanceEtiqueteuse)
                        Log.Debug(String.Format("Updating produit {0} on labeling scale ...", produit.Nom))
                        Hardware.BalanceEtiqueteuse.UpdateProduits({scaleProduit})
                        ' On failure the product is marked dirty instead, so a later
                        ' UpdateProduits(True) sends it again. The error is logged and not
                        ' rethrown, and the flag is saved in both cases.
                        produit.BalEtqDirty = False
                    Catch ex As Exception
                        Log.Error("Error updating produit on labeling scale")
                        produit.BalEtqDirty = True
                    End Try
                    Context.BrivorioDB.SubmitChanges()
                End Using
            End If
        End Sub

        Public Function GetBalanceEtiqueteuseProduits(onlyDirty As Boolean) As IEnumerable(Of Database.Produit)
            Dim query = Database.Produit.Table.
                Where(Function(p) p.Actif).
                Where(Function(p) p.Numero.Length = 5)
            If onlyDirty Then query = query.Where(Function(p) p.BalEtqDirty)

            ' The active and length filters run in the query; the digit check runs in memory after
            ' AsEnumerable. Example: "01234" is kept, while "12A45" passes the length filter but
            ' is dropped here.
            Return query.AsEnumerable.Where(Function(p) p.Numero.All(AddressOf Char.IsDigit))
        End Function

        Public Sub UpdateProduits(onlyDirty As Boolean)
            Using Context.OpenBrivorioDB(False)
                ' ToArray fixes the set, so the objects that are sent are the same ones later
                ' flagged clean. Unlike TryUpdateProduit, this does not start the scale, and if
                ' sending throws, no flags are cleared or saved.
                Dim produits = GetBalanceEtiqueteuseProduits(onlyDirty).ToArray
                BalanceEtiqueteuse.UpdateProduits(produits.Select(Function(p) ToBalanceEtiqueteuseProduit(p)))
                produits.ForEach(Sub(p) p.BalEtqDirty = False)
                Context.BrivorioDB.SubmitChanges()
            End Using
        End Sub
    End Module
End Namespace
