' Extension methods that turn database entities into the REST DTOs of this namespace. A web order
' can also be written back from its DTO. Each ToDto overload copies fields one to one, renaming a
' few of them. ToLivraisonDetail assembles a delivery view from one order by calling the box and
' item conversions on its collections. The item conversion also fetches each line's product
' number, so several conversions do database lookups.
Imports Brivorio.Database
Imports Brivorio.REST.ServeurCentral.Dto
Imports Brivorio.Util.NullableUtil
Imports Brivorio.Util.Util

Namespace REST.ServeurCentral.Dto
Public Module DtoConversion

    ''' <summary>
    ''' The DTO's Numero comes from the entity's NumeroTrans; all other fields keep their names.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Function ToDto(source As Database.CommandeWeb) As Dto.CommandeWeb
        Return New Dto.CommandeWeb() With {
            .Numero = source.NumeroTrans,
            .QteTot = source.QteTot,
            .MontantTot = source.MontantTot,
            .FraisPreparation = source.FraisPreparation,
            .FraisLivraison = source.FraisLivraison,
            .ConsigneTot = source.ConsigneTot,
            .TaxesTot = source.TaxesTot,
            .Statut = source.Statut,
            .Type = source.Type,
            .PoidsTot = source.PoidsTot,
            .BoiteTot = source.BoiteTot,
            .CueilletteMagasin = source.CueilletteMagasin,
            .Commentaire = source.Commentaire,
            .MessageLivreur = source.MessageLivreur,
            .Pourboire = source.Pourboire,
            .ChargerCompte = source.ChargerCompte
        }
    End Function

    ''' <summary>
    ''' Works in the reverse direction of ToDto and overwrites every mapped field of an existing
    ''' entity in place. A Nothing Commentaire in the DTO therefore clears the entity's. Nothing is
    ''' saved here.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Sub FromDto(source As Database.CommandeWeb, dto As Dto.CommandeWeb)
        source.NumeroTrans = dto.Numero
        source.QteTot = dto.QteTot
        ' MontantTot and TaxesTot are the only fields rounded. Rounding is to two decimals with
        ' Math.Round's default midpoint-to-even rule, so 10.126 becomes 10.13 and 0.125 becomes
        ' 0.12.
        source.MontantTot = Math.Round(dto.MontantTot, 2)
        source.FraisPreparation = dto.FraisPreparation
        source.FraisLivraison = dto.FraisLivraison
        source.ConsigneTot = dto.ConsigneTot
        source.TaxesTot = Math.Round(dto.TaxesTot, 2)
        source.Statut = dto.Statut
        source.Type = dto.Type
        source.PoidsTot = dto.PoidsTot
        source.BoiteTot = dto.BoiteTot
        source.CueilletteMagasin = dto.CueilletteMagasin
        source.Commentaire = dto.Commentaire
        source.MessageLivreur = dto.MessageLivreur
        source.Pourboire = dto.Pourboire
        source.ChargerCompte = dto.ChargerCompte
    End Sub

    ''' <summary>
    ''' The box barcode becomes the DTO ID; the weight and the three dimensions pass through as
    ''' nullable values.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Function ToDto(boite As Database.CommandeWebDetailBoite) As Dto.CommandeWebDetailBoite
        Return New Dto.CommandeWebDetailBoite() With {
            .ID = boite.CodeBarresBoites,
            .Type = boite.Type,
            .Poids = boite.Poids,
            .Hauteur = boite.Hauteur,
            .Largeur = boite.Largeur,
            .Longueur = boite.Longueur
            }
    End Function

    ''' <summary>
    ''' The product number is fetched with Produit.GetByProduitID for every call, so converting N
    ''' lines makes N product lookups.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Function ToDto(item As Database.CommandeWebItem) As Dto.CommandeWebItem
        Return New Dto.CommandeWebItem() With {
                                                                    .ID = item.CommandeWebItemID,
                                                                    .Numero = Database.Produit.GetByProduitID(item.FK_ProduitID).Numero,
                                                                    .Statut = item.Statut,
                                                                    .Nom = item.Nom,
                                                                    .Prix = item.Prix,
                                                                    .AuPoids = item.AuPoids,
                                                                    .Format = item.Format,
                                                                    .FormatPrix = item.FormatPrix,
                                                                    .FormatVente = item.FormatVente,
                                                                    .Qte = item.Qte,
                                                                    .QteC = item.QteC,
                                                                    .QteE = item.QteE,
                                                                    .TpsApplicable = item.TpsApplicable,
                                                                    .TvqApplicable = item.TvqApplicable,
                                                                    .TaxesF = item.TaxesF,
                                                                    .TaxesP = item.TaxesP,
                                                                    .Consigne = item.Consigne,
                                                                    .FacteurConv = item.FacteurConv
                                    }
    End Function

    <Runtime.CompilerServices.Extension>
    Function ToDto(source As Database.Utilisateur) As Dto.Utilisateur
        Dim u As New Dto.Utilisateur
        u.ID = source.ID
        u.Numero = source.Numero
        u.Nom = source.Nom
        u.Admin = source.Admin
        ' The null-conditional keeps a Nothing password as Nothing instead of calling ToArray on
        ' it.
        u.MotDePasse = source.MotDePasse?.ToArray
        Return u
    End Function

    ''' <summary>
    ''' Builds a sample line for the button: a new CommandeWebItem is created from the button's
    ''' product and mode with its ID forced to Guid.Empty. It is then converted by the item ToDto
    ''' above, which also looks up the product number.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Function ToDto(source As Database.LivraisonBouton) As Dto.LivraisonBouton
        Return New Dto.LivraisonBouton() With {
            .Nom = source.Nom,
            .ProduitID = source.FK_ProduitID,
            .Mode = source.Mode,
            .Item = New Database.CommandeWebItem(Guid.Empty, source.FK_ProduitID, source.Mode) With {
                .CommandeWebItemID = Guid.Empty
            }.ToDto()
        }
    End Function

    <Runtime.CompilerServices.Extension>
    Function ToLivraisonDetail(cmd As Database.CommandeWeb) As LivraisonDetail
        Dim detail As New LivraisonDetail

        detail.ID = cmd.NumeroTrans

        ' Prefers the delivery address and falls back to the billing one; when both are Nothing,
        ' Adresse and Apt stay Nothing.
        Dim adresseID = If(cmd.FK_AdresseLivraisonID, cmd.FK_AdresseFacturationID)
        If adresseID.HasValue Then
            Dim adresse = Database.CommandeWebAdresse.GetByCommandeWebAdresseID(adresseID.Value)
            ' Formats the street number, then the street, then a comma and the city.
            detail.Adresse = $"{adresse.NuRue} {adresse.Adresse}, {adresse.Ville}"
            detail.Apt = adresse.Apt
        End If

        detail.Nom = $"{cmd.Prenom} {cmd.Nom}"
        detail.Telephone = cmd.Telephone
        detail.MessageAuLivreur = cmd.MessageLivreur
        detail.FraisPreparation = cmd.FraisPreparation
        detail.FraisLivraison = cmd.FraisLivraison
        ' Without a current delivery, MessageDuLivreur and Statut stay Nothing;
        ' GetCurrentLivraison is called again for each read below.
        If cmd.GetCurrentLivraison().IsNotNull() Then
            detail.MessageDuLivreur = cmd.GetCurrentLivraison.CommentaireDuLivreur

            ' Status 20 maps to cancelled and 40 to delivered; every other value, including
            ' unknown ones, maps to in progress.
            Select Case cmd.GetCurrentLivraison.Statut
                Case 20
                    detail.Statut = LivraisonDetail.STATUT_ANNULEE
                Case 40
                    detail.Statut = LivraisonDetail.STATUT_LIVREE
                Case Else
                    detail.Statut = LivraisonDetail.STATUT_ENCOURS
            End Select
        End If
        ' Any nonzero ChargerCompte, such as 1 or -1, makes the invoice editable; only 0 leaves it
        ' not editable.
        detail.FactureEditable = cmd.ChargerCompte <> 0

        detail.Boites = (From boite In cmd.Boites Select boite.ToDto()).ToArray
        ' Lines are sorted by their Ordre field, while boxes keep the order of the collection.
        detail.Items = (From item In cmd.Items Order By item.Ordre Select item.ToDto()).ToArray

        Return detail.Me(Of LivraisonDetail)()
    End Function

    ''' <summary>
    ''' Only the name, number, price and deposit are carried over.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Function ToDto(source As Database.Produit) As Dto.Produit
        Return New Dto.Produit() With {
            .Nom = source.Nom,
            .Numero = source.Numero,
            .Prix = source.Prix,
            .Consigne = source.Consigne
        }
    End Function

End Module
End Namespace
