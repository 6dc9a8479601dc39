-- Tables of the dramefen database (main database: products, sales, members, orders, users, settings).
USE [dramefen]
GO
CREATE TABLE [dbo].[ActivityLog] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [DateAndTime] datetime NOT NULL,
    [FK_ApplicationID] nvarchar(max) NOT NULL,
    [FK_PosteID] uniqueidentifier NOT NULL,
    [Activity] nvarchar(max) NOT NULL,
    [Arg] nvarchar(max) NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[Application] (
    [ID] nvarchar(255) NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Description] nvarchar(max) NULL,
    [Launchable] bit NOT NULL,
    [FK_MainExecutableFileID] int NOT NULL,
    PRIMARY KEY ([ID])
)
GO
-- One row for each application that Database.Application.Values names.
INSERT INTO [dbo].[Application] ([ID], [Nom], [Description], [Launchable], [FK_MainExecutableFileID]) VALUES
    (N'BALETQ', N'Balance Étiqueteuse', NULL, 1, 0),
    (N'BONDECOM', N'Bon de Commande', NULL, 1, 0),
    (N'CAISSE', N'Caisse', NULL, 1, 0),
    (N'CATALOG', N'Catalogue', NULL, 1, 0),
    (N'COMSPEC', N'Commande Spéciale', NULL, 1, 0),
    (N'DEPOTVENT', N'Dépôts et Ventes', NULL, 1, 0),
    (N'ETQEDIT', N'Éditeur d''Étiquettes', NULL, 1, 0),
    (N'GESTINV', N'Gestion d''Inventaire', NULL, 1, 0),
    (N'GESTSERV', N'Gestion du Serveur Central', NULL, 1, 0),
    (N'IMPRETQ', N'Impression d''Étiquettes', NULL, 1, 0),
    (N'JOURNAL', N'Journal', NULL, 1, 0),
    (N'LIVR', N'Livraison', NULL, 1, 0),
    (N'MATRCOM', N'Matrice de Commandes Automatisées', NULL, 1, 0),
    (N'RECETTECU', N'Recettes', NULL, 1, 0),
    (N'GESTPERM', N'Utilisateurs et Permissions', NULL, 1, 0),
    (N'GRAPH', N'Graphique', NULL, 1, 0),
    (N'HORDAT', N'Horodateur', NULL, 1, 0),
    (N'GESTRAPT', N'Gestion des Rapports', NULL, 1, 0),
    (N'GESTPROD', N'Gestion des Produits', NULL, 1, 0),
    (N'INSTALL', N'Installateur', NULL, 0, 0),
    (N'SERVCENTR', N'Serveur Central', NULL, 0, 0),
    (N'LANCEUR', N'Lanceur', NULL, 0, 0)
GO
CREATE TABLE [dbo].[BalanceLog] (
    [FK_BalanceID] uniqueidentifier NOT NULL,
    [Operateur] nvarchar(max) NOT NULL,
    [Statut] tinyint NOT NULL,
    [DateCreation] datetime NOT NULL
)
GO
CREATE TABLE [dbo].[Boites] (
    [Numero] nvarchar(max) NULL
)
GO
CREATE TABLE [dbo].[CarteCadeau] (
    [CarteCadeauID] uniqueidentifier NOT NULL,
    [FK_ItemTransactionID] uniqueidentifier NOT NULL,
    [Statut] tinyint NOT NULL,
    [Version] datetime NOT NULL,
    PRIMARY KEY ([CarteCadeauID])
)
GO
CREATE TABLE [dbo].[CartePoints] (
    [CartePointsID] uniqueidentifier NOT NULL,
    [FK_MembreID] uniqueidentifier NULL,
    [Numero] nvarchar(max) NOT NULL,
    [DateEmission] datetime NULL,
    [Points] float NOT NULL,
    [NomClient] nvarchar(max) NOT NULL,
    [TelephoneClient] nvarchar(max) NOT NULL,
    [Version] datetime NOT NULL,
    PRIMARY KEY ([CartePointsID])
)
GO
CREATE TABLE [dbo].[Categorie] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Description] nvarchar(max) NOT NULL,
    [DescriptionEn] nvarchar(max) NOT NULL,
    [FK_CompteAchatID] int NULL,
    [LienWeb] nvarchar(max) NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[Certificat] (
    [CertificatID] uniqueidentifier NOT NULL,
    [Type] tinyint NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    [FK_MembreID] uniqueidentifier NULL,
    [Mois] datetime NULL,
    [Montant] float NOT NULL,
    [DateEmission] datetime NULL,
    [DerniereUtilisation] datetime NULL,
    [MontantRestant] float NOT NULL,
    [DateExpiration] datetime NULL,
    [Notes] nvarchar(max) NOT NULL,
    [Version] datetime NOT NULL,
    PRIMARY KEY ([CertificatID])
)
GO
CREATE TABLE [dbo].[CommandeWebItem] (
    [CommandeWebItemID] uniqueidentifier NOT NULL,
    [FK_CommandeWebID] uniqueidentifier NOT NULL,
    [Ordre] int NOT NULL,
    [CodeBarres] nvarchar(max) NOT NULL,
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [QteC] float NOT NULL,
    [QteE] float NOT NULL,
    [Qte] float NOT NULL,
    [Format] nvarchar(max) NOT NULL,
    [Prix] float NOT NULL,
    [TaxesF] float NOT NULL,
    [TaxesP] float NOT NULL,
    [BPT] bit NOT NULL,
    [PrixReg] float NULL,
    [AuPoids] bit NOT NULL,
    [Statut] tinyint NOT NULL,
    [Categorie] nvarchar(max) NOT NULL,
    [Name] nvarchar(max) NOT NULL,
    [Marque] nvarchar(max) NULL,
    [Provenance] nvarchar(max) NULL,
    [Origin] nvarchar(max) NULL,
    [Cout] float NOT NULL,
    [TpsApplicable] bit NOT NULL,
    [TvqApplicable] bit NOT NULL,
    [Consigne] float NOT NULL,
    [FacteurConv] float NOT NULL,
    [FormatVente] nvarchar(max) NOT NULL,
    [FormatPrix] nvarchar(max) NOT NULL,
    [SousCategorie] nvarchar(max) NOT NULL,
    [SubCategory] nvarchar(max) NOT NULL,
    [MultipleVente] float NOT NULL,
    [FK_ProduitIDDemux] nvarchar(max) NOT NULL,
    PRIMARY KEY ([CommandeWebItemID])
)
GO
CREATE TABLE [dbo].[CommandeWebLastUpdate] (
    [LastUpdateTime] datetime NOT NULL
)
GO
CREATE TABLE [dbo].[CodeReduction] (
    [CodeReductionID] uniqueidentifier NOT NULL,
    [Type] int NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    [FK_MembreID] uniqueidentifier NOT NULL,
    [DateEmission] datetime NOT NULL,
    [Montant] float NOT NULL,
    [MontantRestant] float NOT NULL,
    [DerniereUtilisation] datetime NOT NULL,
    [Statut] int NOT NULL,
    [DateExpiration] datetime NULL,
    [Notes] nvarchar(max) NOT NULL,
    [CommentaireInterne] nvarchar(max) NOT NULL,
    [TotalTPS] float NOT NULL,
    [TotalTVQ] float NOT NULL,
    [NotesEn] nvarchar(max) NOT NULL,
    [LastUpdate] datetime NULL,
    PRIMARY KEY ([CodeReductionID])
)
GO
CREATE TABLE [dbo].[CodeReductionItem] (
    [CodeReductionItemID] uniqueidentifier NOT NULL,
    [FK_CodeReductionID] uniqueidentifier NOT NULL,
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Ordre] int NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Qte] float NOT NULL,
    [Format] nvarchar(max) NOT NULL,
    [QteInfo] float NOT NULL,
    [PrixVente] float NOT NULL,
    [TaxesF] float NOT NULL,
    [TaxesP] float NOT NULL,
    [Consigne] float NOT NULL,
    [FacteurM] float NOT NULL,
    [Type] int NOT NULL,
    [AuPoids] bit NOT NULL,
    PRIMARY KEY ([CodeReductionItemID])
)
GO
CREATE TABLE [dbo].[CodeReductionLog] (
    [FK_CodeReductionID] uniqueidentifier NOT NULL,
    [Operateur] nvarchar(max) NOT NULL,
    [Statut] int NOT NULL,
    [DateCreation] datetime NOT NULL
)
GO
CREATE TABLE [dbo].[CommandeWeb] (
    [CommandeWebID] uniqueidentifier NOT NULL,
    [NumeroTrans] nvarchar(max) NOT NULL,
    [FK_MembreID] uniqueidentifier NOT NULL,
    [QteTot] float NOT NULL,
    [DateCreation] datetime NOT NULL,
    [MontantTot] float NOT NULL,
    [FraisPreparation] float NOT NULL,
    [FraisLivraison] float NOT NULL,
    [ConsigneTot] float NOT NULL,
    [TaxesTot] float NOT NULL,
    [Statut] int NOT NULL,
    [Type] int NOT NULL,
    [PoidsTot] float NULL,
    [BoiteTot] float NULL,
    [CueilletteMagasin] bit NOT NULL,
    [FK_AdresseLivraisonID] uniqueidentifier NULL,
    [FK_TransCaisseID] uniqueidentifier NULL,
    [StatutCourriel] nvarchar(max) NOT NULL,
    [StatutPaiement] nvarchar(max) NOT NULL,
    [Commentaire] nvarchar(max) NOT NULL,
    [DateDebutExpedition] datetime NOT NULL,
    [DateFinExpedition] datetime NOT NULL,
    [TrackingNumber] nvarchar(max) NULL,
    [Nom] nvarchar(max) NULL,
    [Prenom] nvarchar(max) NULL,
    [Telephone] nvarchar(max) NULL,
    [LanguePreference] nvarchar(max) NOT NULL,
    [PaymentStatus] nvarchar(max) NULL,
    [FK_ServiceLivraisonID] uniqueidentifier NULL,
    [FK_AdresseFacturationID] uniqueidentifier NULL,
    [Extension] nvarchar(max) NULL,
    [AcceptSubstitution] nvarchar(max) NULL,
    [MessageLivreur] nvarchar(max) NULL,
    [FlagShipID] nvarchar(max) NULL,
    [CueilletteMagasinStr] nvarchar(max) NULL,
    [FlagShipCreate] nvarchar(max) NULL,
    [FlagShipUpdate] nvarchar(max) NULL,
    [Pourboire] decimal(19,4) NOT NULL,
    [ChargerCompte] int NOT NULL,
    PRIMARY KEY ([CommandeWebID])
)
GO
CREATE TABLE [dbo].[CommandeWebAdresse] (
    [CommandeWebAdresseID] uniqueidentifier NOT NULL,
    [FK_MembreID] uniqueidentifier NOT NULL,
    [Type] bit NOT NULL,
    [NuRue] nvarchar(max) NULL,
    [Adresse] nvarchar(max) NULL,
    [Apt] nvarchar(max) NULL,
    [Ville] nvarchar(max) NULL,
    [Province] nvarchar(max) NULL,
    [Pays] nvarchar(max) NULL,
    [CodePostal] nvarchar(max) NULL,
    [FK_CommandeWebID] uniqueidentifier NOT NULL,
    [idMbrAdresse] uniqueidentifier NOT NULL,
    [Commentaire] nvarchar(max) NULL,
    PRIMARY KEY ([CommandeWebAdresseID])
)
GO
CREATE TABLE [dbo].[CommandeWebCodeReduction] (
    [CommandeWebCodeReductionID] uniqueidentifier NOT NULL,
    [FK_CommandeWebID] uniqueidentifier NOT NULL,
    [FK_CodeReductionID] uniqueidentifier NOT NULL,
    [Montant] float NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    PRIMARY KEY ([CommandeWebCodeReductionID])
)
GO
CREATE TABLE [dbo].[CommandeWebConfigBoite] (
    [boxModel] nvarchar(max) NOT NULL,
    [length] decimal(19,4) NOT NULL,
    [innerLength] decimal(19,4) NOT NULL,
    [width] decimal(19,4) NOT NULL,
    [innerWidth] decimal(19,4) NOT NULL,
    [height] decimal(19,4) NOT NULL,
    [innerHeight] decimal(19,4) NOT NULL,
    [weight] decimal(19,4) NOT NULL,
    [maxAcceptedWeight] decimal(19,4) NOT NULL
)
GO
CREATE TABLE [dbo].[CommandeWebDetailBoite] (
    [CommandeWebDetailBoiteID] uniqueidentifier NOT NULL,
    [CodeBarresBoites] nvarchar(max) NOT NULL,
    [FK_CommandeWebID] uniqueidentifier NOT NULL,
    [Type] tinyint NOT NULL,
    [Poids] float NULL,
    [Hauteur] float NULL,
    [Largeur] float NULL,
    [Longueur] float NULL,
    PRIMARY KEY ([CommandeWebDetailBoiteID])
)
GO
CREATE TABLE [dbo].[CommandeWebLog] (
    [FK_CommandeWebID] uniqueidentifier NOT NULL,
    [Operateur] nvarchar(max) NULL,
    [Statut] int NULL,
    [DateCreation] datetime NULL
)
GO
CREATE TABLE [dbo].[CommandeWebOrderStatus] (
    [ID] int NOT NULL,
    [Description] nvarchar(max) NULL,
    [DescriptionEN] nvarchar(max) NULL,
    [DescriptionLongue] nvarchar(max) NULL,
    [Status] nvarchar(max) NULL,
    [FraisAnnulation] float NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[CommandeWebPaiement] (
    [CommandeWebPaiementID] uniqueidentifier NOT NULL,
    [FK_CommandeWebID] uniqueidentifier NOT NULL,
    [DatePayment] datetime NOT NULL,
    [Action] nvarchar(max) NULL,
    [ValuePayment] float NOT NULL,
    [JsonResponse] nvarchar(max) NULL,
    [JsonRequest] nvarchar(max) NULL,
    [ResponseCode] int NULL,
    PRIMARY KEY ([CommandeWebPaiementID])
)
GO
CREATE TABLE [dbo].[CommandeWebServiceLivraison] (
    [CommandeWebServiceLivraisonID] uniqueidentifier NOT NULL,
    [ParDefaut] bit NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Courriel] nvarchar(max) NOT NULL,
    [DLLNom] nvarchar(max) NOT NULL,
    [ExtensionAssemblyID] int NULL,
    [ExtensionTypeName] nvarchar(max) NULL,
    [ExtensionConfig] nvarchar(max) NULL,
    [Usager] nvarchar(max) NULL,
    [MotDePasse] nvarchar(max) NULL,
    [ObtenirStatutEstAutomatise] bit NOT NULL,
    [APIKey] nvarchar(max) NULL,
    [MaxLivraisonParHeure] int NOT NULL,
    [Actif] bit NOT NULL,
    [TypeProduit] nvarchar(max) NOT NULL,
    [FonctionTarif] nvarchar(max) NOT NULL,
    PRIMARY KEY ([CommandeWebServiceLivraisonID])
)
GO
CREATE TABLE [dbo].[CommonLog] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [DateAndTime] datetime NOT NULL,
    [Level] tinyint NOT NULL,
    [FK_ApplicationID] nvarchar(max) NULL,
    [FK_PosteID] uniqueidentifier NULL,
    [Message] nvarchar(max) NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[CompteEnvoiCourriel] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [FromEmail] nvarchar(max) NOT NULL,
    [UserName] nvarchar(max) NOT NULL,
    [MotdePass] nvarchar(max) NOT NULL,
    [Actif] bit NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[ConfigurationEntry] (
    [Key] nvarchar(255) NOT NULL,
    [Application] nvarchar(255) NOT NULL,
    [Value] nvarchar(max) NOT NULL,
    PRIMARY KEY ([Key], [Application])
)
GO
CREATE TABLE [dbo].[ApplicationFile] (
    [FK_ApplicationID] nvarchar(255) NOT NULL,
    [FK_FileID] int NOT NULL,
    [DownloadPath] nvarchar(max) NOT NULL,
    PRIMARY KEY ([FK_ApplicationID], [FK_FileID])
)
GO
CREATE TABLE [dbo].[ApplicationFileInfo] (
    [ID] int NOT NULL,
    [Name] nvarchar(max) NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[Balance] (
    [BalanceID] uniqueidentifier NOT NULL,
    [DateCreation] datetime NOT NULL,
    [Statut] tinyint NOT NULL,
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Coutant] decimal(19,4) NOT NULL,
    [PrixVente] decimal(19,4) NOT NULL,
    [Operateur] nvarchar(max) NOT NULL,
    [Compte] int NOT NULL,
    [PoidsTotal] decimal(19,4) NOT NULL,
    [TypeEtiquette] tinyint NOT NULL,
    [DureeEnMinutes] int NOT NULL,
    PRIMARY KEY ([BalanceID])
)
GO
CREATE TABLE [dbo].[BalanceItem] (
    [BalanceItemID] uniqueidentifier NOT NULL,
    [FK_BalanceID] uniqueidentifier NOT NULL,
    [HeureCreation] datetime NOT NULL,
    [Statut] tinyint NOT NULL,
    [Poids] decimal(19,4) NOT NULL,
    PRIMARY KEY ([BalanceItemID])
)
GO
CREATE TABLE [dbo].[Departement] (
    [DepartementID] uniqueidentifier NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Description] nvarchar(max) NULL,
    [Statut] tinyint NOT NULL,
    PRIMARY KEY ([DepartementID])
)
GO
CREATE TABLE [dbo].[EtapeRecette] (
    [EtapeRecetteID] uniqueidentifier NOT NULL,
    [FK_RecetteID] uniqueidentifier NOT NULL,
    [FK_PhotoID] uniqueidentifier NULL,
    [Numero] tinyint NOT NULL,
    [Instructions] nvarchar(max) NULL,
    [PortionEtape] tinyint NOT NULL,
    [TempsEtape] smallint NULL,
    [Actif] bit NOT NULL,
    [Impression] bit NOT NULL,
    [NomEtape] nvarchar(max) NULL,
    [ImagePrincipale] bit NOT NULL,
    PRIMARY KEY ([EtapeRecetteID])
)
GO
CREATE TABLE [dbo].[ExtensionAssembly] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [InstallID] int NULL,
    [Name] nvarchar(max) NOT NULL,
    [Content] varbinary(max) NOT NULL,
    [Update] bit NOT NULL,
    [Version] datetime NOT NULL,
    [InstallVersion] nvarchar(max) NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[ExtensionData] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [FK_AssemblyID] int NOT NULL,
    [TypeName] nvarchar(max) NOT NULL,
    [Key] nvarchar(max) NOT NULL,
    [FK_PosteID] uniqueidentifier NULL,
    [Value] nvarchar(max) NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[FermetureLot] (
    [FermetureLotID] uniqueidentifier NOT NULL,
    [Succursale] uniqueidentifier NOT NULL,
    [Caisse] nvarchar(max) NOT NULL,
    [FK_MembreID] uniqueidentifier NOT NULL,
    [FK_TPVLotID] uniqueidentifier NOT NULL,
    [DateDebut] datetime NOT NULL,
    [DateFin] datetime NOT NULL,
    [ArgentTiroirDebut] decimal(19,4) NOT NULL,
    [ArgentRequis] decimal(19,4) NOT NULL,
    [ArgentTiroirTotal] decimal(19,4) NOT NULL,
    [ArgentTiroirFin] decimal(19,4) NOT NULL,
    [ArgentSurplusDeficit] decimal(19,4) NOT NULL,
    [ArgentDepot] decimal(19,4) NOT NULL,
    [ArgentRembDepense] decimal(19,4) NOT NULL,
    [Commentaire] nvarchar(max) NOT NULL,
    [DetailCompteMonnaie] nvarchar(max) NOT NULL,
    [ArgentEncaissementTotal] decimal(19,4) NOT NULL,
    [DetailCompteMonnaieDepot] nvarchar(max) NOT NULL,
    PRIMARY KEY ([FermetureLotID])
)
GO
CREATE TABLE [dbo].[FileData] (
    [ID] uniqueidentifier NOT NULL,
    [Data] varbinary(max) NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[Fonction] (
    [FonctionID] uniqueidentifier NOT NULL,
    [IDComptable] nvarchar(max) NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Description] nvarchar(max) NULL,
    [FK_DepartementID] uniqueidentifier NOT NULL,
    [Statut] tinyint NOT NULL,
    PRIMARY KEY ([FonctionID])
)
GO
CREATE TABLE [dbo].[Fournisseur] (
    [FournisseurID] uniqueidentifier NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    [IDComptable] nvarchar(max) NULL,
    [Contact] nvarchar(max) NULL,
    [Nom] nvarchar(max) NULL,
    [Adresse] nvarchar(max) NULL,
    [Ville] nvarchar(max) NULL,
    [Province] nvarchar(max) NULL,
    [Pays] nvarchar(max) NULL,
    [CodePostal] nvarchar(max) NULL,
    [TelephoneJour] nvarchar(max) NULL,
    [TelephoneJour2] nvarchar(max) NULL,
    [Telecopieur] nvarchar(max) NULL,
    [Courriel] nvarchar(max) NULL,
    [DateCreation] datetime NOT NULL,
    [InstitutionDepot] nvarchar(max) NULL,
    [SuccursaleDepot] nvarchar(max) NULL,
    [NumeroDepot] nvarchar(max) NULL,
    [DepotActif] bit NOT NULL,
    [ModeTransComm] tinyint NOT NULL,
    [Commentaire] nvarchar(max) NULL,
    [TermePaiement] nvarchar(max) NULL,
    [Actif] bit NOT NULL,
    [Version] datetime NOT NULL,
    [MinCom] smallint NOT NULL,
    [TypeMinCom] bit NOT NULL,
    [DelaiApprovisionnement] tinyint NOT NULL,
    [IdClient] nvarchar(max) NULL,
    [JourCom] nvarchar(max) NULL,
    [DelaiLiv] tinyint NOT NULL,
    [FrequenceBC] tinyint NOT NULL,
    [MessageReg] nvarchar(max) NULL,
    [MessageUrgent] nvarchar(max) NULL,
    [TPS] bit NOT NULL,
    [TVP] bit NOT NULL,
    [TVPTaux] float NOT NULL,
    [TermePaiementID] int NOT NULL,
    [NumeroCompteAchatID] int NOT NULL,
    [ExportFacture] bit NOT NULL,
    [TransactionPrefix] bit NOT NULL,
    [Courriel2] nvarchar(max) NULL,
    [CourrielRetour] nvarchar(max) NULL,
    [LivraisonTaxable] bit NOT NULL,
    [FraisLivraison] decimal(19,4) NOT NULL,
    [TypeFrequence] bit NOT NULL,
    [DateFrequence] datetime NULL,
    [DelaiEntreLivraison] tinyint NOT NULL,
    [FactureConfig] nvarchar(max) NULL,
    [CommentaireDocument] nvarchar(max) NULL,
    [DateDeRappel] datetime NULL,
    PRIMARY KEY ([FournisseurID])
)
GO
CREATE TABLE [dbo].[FournisseurCompteAchat] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Numero] smallint NOT NULL,
    [Description] nvarchar(max) NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[FournisseurTermePaiement] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [IDComptable] nvarchar(max) NULL,
    [Actif] bit NOT NULL,
    [Type] tinyint NOT NULL,
    [EscomptePourcentage] float NOT NULL,
    [EscompteJour] smallint NOT NULL,
    [JoursMoisProchain] smallint NOT NULL,
    [NetJour] smallint NOT NULL,
    [Description] nvarchar(max) NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[Messages_Processed] (
    [MessageID] uniqueidentifier NOT NULL,
    [Label] nvarchar(max) NOT NULL,
    [DateReceived] datetime NOT NULL,
    [From] nvarchar(max) NULL,
    [Data] varbinary(max) NULL,
    [ProcessedBy] nvarchar(255) NOT NULL,
    [DateProcessed] datetime NOT NULL,
    PRIMARY KEY ([MessageID], [ProcessedBy])
)
GO
CREATE TABLE [dbo].[Messages_Sent] (
    [MessageID] uniqueidentifier NOT NULL,
    [Label] nvarchar(max) NOT NULL,
    [DateSent] datetime NOT NULL,
    [DateAcknowledged] datetime NULL,
    [To] nvarchar(255) NOT NULL,
    [Data] varbinary(max) NULL,
    PRIMARY KEY ([MessageID], [To])
)
GO
CREATE TABLE [dbo].[Messages_ToProcess] (
    [MessageID] uniqueidentifier NOT NULL,
    [Label] nvarchar(max) NOT NULL,
    [DateReceived] datetime NOT NULL,
    [From] nvarchar(max) NULL,
    [Data] varbinary(max) NULL,
    [RowID] bigint IDENTITY(1,1) NOT NULL,
    PRIMARY KEY ([MessageID])
)
GO
CREATE TABLE [dbo].[Messages_ToProcess_temp] (
    [MessageID] uniqueidentifier NOT NULL,
    [Label] nvarchar(max) NOT NULL,
    [DateReceived] datetime NOT NULL,
    [From] nvarchar(max) NULL,
    [Data] varbinary(max) NULL,
    [RowID] bigint IDENTITY(1,1) NOT NULL
)
GO
CREATE TABLE [dbo].[Groupe] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Description] nvarchar(max) NULL,
    [DateCreation] datetime NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[GroupePermission] (
    [FK_GroupeID] int NOT NULL,
    [FK_PermissionID] nvarchar(255) NOT NULL,
    PRIMARY KEY ([FK_GroupeID], [FK_PermissionID])
)
GO
CREATE TABLE [dbo].[Horodateur] (
    [HorodateurID] uniqueidentifier NOT NULL,
    [FK_MembreID] uniqueidentifier NOT NULL,
    [FK_FonctionID] uniqueidentifier NOT NULL,
    [DateDebut] datetime NOT NULL,
    [DateFin] datetime NULL,
    [TotalHeures] decimal(19,4) NULL,
    [Commentaire] nvarchar(max) NULL,
    [TypeSalaire] nvarchar(max) NOT NULL,
    [Statut] tinyint NOT NULL,
    PRIMARY KEY ([HorodateurID])
)
GO
CREATE TABLE [dbo].[HorodateurLog] (
    [FK_HorodateurID] uniqueidentifier NOT NULL,
    [Operateur] nvarchar(max) NOT NULL,
    [Description] nvarchar(max) NOT NULL,
    [DateCreation] datetime NOT NULL
)
GO
CREATE TABLE [dbo].[Ingredients] (
    [ProduitID] uniqueidentifier NOT NULL,
    [Ingredients] nvarchar(max) NULL,
    [Conseils] nvarchar(max) NULL,
    [IngredientsEn] nvarchar(max) NULL,
    [Tips] nvarchar(max) NULL,
    PRIMARY KEY ([ProduitID])
)
GO
CREATE TABLE [dbo].[Inventaire] (
    [ProduitID] uniqueidentifier NOT NULL,
    [Quantite] float NOT NULL,
    [QuantiteStandard] float NOT NULL,
    [QuantiteMinimum] float NOT NULL,
    [TotalVendu] float NOT NULL,
    PRIMARY KEY ([ProduitID])
)
GO
CREATE TABLE [dbo].[ItemTransaction] (
    [ItemTransactionID] uniqueidentifier NOT NULL,
    [FK_TransactionID] uniqueidentifier NOT NULL,
    [FK_ProduitID] uniqueidentifier NULL,
    [FK_MesureID] uniqueidentifier NULL,
    [NumeroProduit] nvarchar(max) NULL,
    [NomProduit] nvarchar(max) NOT NULL,
    [AuPoids] bit NOT NULL,
    [TpsApplicable] bit NOT NULL,
    [TvqApplicable] bit NOT NULL,
    [PrixUnitaire] float NOT NULL,
    [PointsUnitaire] float NOT NULL,
    [Quantite] float NOT NULL,
    [PdsMan] bit NOT NULL,
    [Ordre] smallint NOT NULL,
    [Rabais] float NOT NULL,
    [isCaisse] bit NOT NULL,
    [RabaisPaquet] float NOT NULL,
    [FK_MixMatchID] uniqueidentifier NULL,
    [Tare] float NOT NULL,
    PRIMARY KEY ([ItemTransactionID])
)
GO
CREATE TABLE [dbo].[Journalisation] (
    [Time] datetime NOT NULL,
    [Type] nvarchar(max) NULL,
    [Communication] nvarchar(max) NULL,
    [IP] nvarchar(max) NULL,
    [Port] nvarchar(max) NULL,
    PRIMARY KEY ([Time])
)
GO
CREATE TABLE [dbo].[ProduitNumero] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[Provenance] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Provenance] nvarchar(max) NOT NULL,
    [Origin] nvarchar(max) NOT NULL,
    [DeterminantFr] nvarchar(max) NOT NULL,
    [DeterminantAn] nvarchar(max) NOT NULL,
    [Locale] bit NOT NULL,
    [Actif] bit NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[Rapport] (
    [ID] nvarchar(255) NOT NULL,
    [Enabled] bit NOT NULL,
    [DestinataireSecondaire] nvarchar(max) NOT NULL,
    [FrequencyType] tinyint NOT NULL,
    [FrequencyParam] nvarchar(max) NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[RapportAchatsVentes] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [FK_FournisseurID] uniqueidentifier NOT NULL,
    [NbSem] int NOT NULL,
    [MoyenneOuTotal] tinyint NOT NULL,
    [ExclureProduitsVendusAvecRabais] bit NOT NULL,
    [InclureQteWeb] bit NOT NULL,
    [JourEnvoi] tinyint NOT NULL,
    [AchatOuVentes] tinyint NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[ListMessagesTPV] (
    [Code] nvarchar(255) NOT NULL,
    [MessageFr] nvarchar(max) NULL,
    [MessageEn] nvarchar(max) NULL,
    PRIMARY KEY ([Code])
)
GO
CREATE TABLE [dbo].[ListSPSI] (
    [Identifiant] nvarchar(255) NOT NULL,
    [Nom] nvarchar(max) NULL,
    PRIMARY KEY ([Identifiant])
)
GO
CREATE TABLE [dbo].[ListeProduitARetirer] (
    [Numero] nvarchar(max) NULL
)
GO
CREATE TABLE [dbo].[ListeProduitAyantBoite] (
    [Numero] nvarchar(max) NULL
)
GO
CREATE TABLE [dbo].[ListeTousProduits] (
    [Numero] nvarchar(max) NULL,
    [Nom] nvarchar(max) NULL,
    [Marque] nvarchar(max) NULL,
    [LocPrin] nvarchar(max) NULL,
    [Format] nvarchar(max) NULL,
    [Largeur] decimal(19,4) NULL,
    [Hauteur] decimal(19,4) NULL,
    [Profondeur] decimal(19,4) NULL,
    [PoidsExpedition] float NULL,
    [PoidsProduit] float NULL,
    [ProduitID] uniqueidentifier NULL,
    [LocSec] tinyint NULL,
    [IsCaisse] nvarchar(max) NULL
)
GO
CREATE TABLE [dbo].[Livraison] (
    [LivraisonID] uniqueidentifier NOT NULL,
    [FK_CommandeID] uniqueidentifier NOT NULL,
    [FK_CommandeWebServiceLivraisonID] uniqueidentifier NOT NULL,
    [Statut] tinyint NOT NULL,
    [ServiceLivraisonTransactionID] nvarchar(max) NULL,
    [NumeroDeSuivi] nvarchar(max) NULL,
    [SignatureRequise] bit NOT NULL,
    [DateCreation] datetime NOT NULL,
    [CommentaireDuLivreur] nvarchar(max) NULL,
    [Photo] nvarchar(max) NULL,
    [CoutEstime] decimal(19,4) NOT NULL,
    [CoutReel] decimal(19,4) NULL,
    [Transporteur] nvarchar(max) NULL,
    PRIMARY KEY ([LivraisonID])
)
GO
CREATE TABLE [dbo].[LivraisonBouton] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Ordre] int NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Mode] tinyint NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[LivraisonCustomAddress] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [AddressLine] nvarchar(max) NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[LivraisonLog] (
    [FK_LivraisonID] uniqueidentifier NOT NULL,
    [Statut] tinyint NOT NULL,
    [Operateur] nvarchar(max) NOT NULL,
    [DateCreation] datetime NOT NULL
)
GO
CREATE TABLE [dbo].[LivraisonPlage] (
    [JourSem] nvarchar(max) NOT NULL,
    [HeureDebut] int NOT NULL,
    [HeureFin] int NOT NULL,
    [MaxParPlage] int NOT NULL
)
GO
CREATE TABLE [dbo].[LivraisonRouteItem] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [FK_UtilisateurID] int NOT NULL,
    [Type] tinyint NOT NULL,
    [String] nvarchar(max) NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[Localisation] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Actif] bit NOT NULL,
    [LocPrin] nvarchar(max) NOT NULL,
    [FraisSecCong] nvarchar(max) NOT NULL,
    [OrdreDuPrelevement] int NULL,
    [SetNouvEtiqReq] bit NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[LocationPickingOrder] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [LocPrin] nvarchar(max) NOT NULL,
    [FraisSecCong] nvarchar(max) NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[MatriceCommande] (
    [MatriceID] uniqueidentifier NOT NULL,
    [FK_ProduitID] uniqueidentifier NULL,
    [sum] float NULL,
    [lun] float NULL,
    [mar] float NULL,
    [mer] float NULL,
    [jeu] float NULL,
    [ven] float NULL,
    [sam] float NULL,
    [dim] float NULL,
    PRIMARY KEY ([MatriceID])
)
GO
CREATE TABLE [dbo].[Membre] (
    [MembreID] uniqueidentifier NOT NULL,
    [IDComptable] nvarchar(max) NULL,
    [Type] tinyint NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    [NumeroSocial] nvarchar(max) NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Adresse] nvarchar(max) NOT NULL,
    [Ville] nvarchar(max) NOT NULL,
    [Province] nvarchar(max) NOT NULL,
    [Pays] nvarchar(max) NOT NULL,
    [CodePostal] nvarchar(max) NOT NULL,
    [TelephoneJour] nvarchar(max) NOT NULL,
    [TelephoneSoir] nvarchar(max) NOT NULL,
    [Telecopieur] nvarchar(max) NOT NULL,
    [Courriel] nvarchar(max) NOT NULL,
    [DateAdhesion] datetime NOT NULL,
    [DateCreation] datetime NOT NULL,
    [InstitutionDepot] nvarchar(max) NOT NULL,
    [SuccursaleDepot] nvarchar(max) NOT NULL,
    [NumeroDepot] nvarchar(max) NOT NULL,
    [Password] nvarchar(max) NULL,
    [DejaActif] bit NOT NULL,
    [FK_ParrainMembreID] uniqueidentifier NULL,
    [FK_ParentMembreID] uniqueidentifier NULL,
    [FK_SuccursaleID] uniqueidentifier NOT NULL,
    [Actif] bit NOT NULL,
    [Version] datetime NOT NULL,
    [Courriel2] nvarchar(max) NULL,
    [FactureCourriel] bit NOT NULL,
    [FactureCourriel2] bit NOT NULL,
    [LimiteMois] float NOT NULL,
    [LimiteTransaction] float NOT NULL,
    [ChargerCompte] int NOT NULL,
    [IdentificationRequise] bit NOT NULL,
    [Empreinte1a] varbinary(max) NULL,
    [Empreinte2a] varbinary(max) NULL,
    [Empreinte1b] varbinary(max) NULL,
    [Empreinte2b] varbinary(max) NULL,
    [Infolettre] tinyint NOT NULL,
    [LanguePreference] nvarchar(max) NOT NULL,
    [RoleUtilisateur] nvarchar(max) NOT NULL,
    [Status] nvarchar(max) NOT NULL,
    [DateDernierLogin] datetime NULL,
    [NoEssaies] tinyint NOT NULL,
    [HasChanged] bit NOT NULL,
    [WebMembreID] uniqueidentifier NULL,
    [FK_MembreTermePaiementID] int NULL,
    [ChargerCompteRequestedType] int NOT NULL,
    PRIMARY KEY ([MembreID])
)
GO
CREATE TABLE [dbo].[MembreLinksFonction] (
    [MembreLinksFonctionID] uniqueidentifier NOT NULL,
    [FK_MembreID] uniqueidentifier NOT NULL,
    [FK_FonctionID] uniqueidentifier NOT NULL,
    [NumeroAcomba] nvarchar(max) NOT NULL,
    [Statut] bit NOT NULL,
    [Salaire] decimal(19,4) NOT NULL,
    PRIMARY KEY ([MembreLinksFonctionID])
)
GO
CREATE TABLE [dbo].[MembreTermePaiement] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [IDComptable] nvarchar(max) NULL,
    [Actif] bit NOT NULL,
    [Type] smallint NOT NULL,
    [EscomptePourcentage] float NOT NULL,
    [EscompteJour] smallint NOT NULL,
    [JoursMoisProchain] smallint NOT NULL,
    [NetJour] smallint NOT NULL,
    [Description] nvarchar(max) NULL,
    [DescriptionEn] nvarchar(max) NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[MembreType] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [RabaisType] tinyint NOT NULL,
    [RabaisPourcentage] int NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[MembreTypeChargerAuCompte] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Acronyme] nvarchar(max) NOT NULL,
    [Description] nvarchar(max) NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[Membre_Points] (
    [MembreID] uniqueidentifier NOT NULL,
    [Points] float NOT NULL,
    [TotalChargeAuCompte] float NOT NULL,
    PRIMARY KEY ([MembreID])
)
GO
CREATE TABLE [dbo].[Messages_Failed] (
    [MessageID] uniqueidentifier NOT NULL,
    [Label] nvarchar(max) NOT NULL,
    [DateReceived] datetime NOT NULL,
    [From] nvarchar(max) NULL,
    [Data] varbinary(max) NULL,
    [CausedBy] nvarchar(max) NOT NULL,
    [ErrorMessage] nvarchar(max) NOT NULL,
    [ErrorTrace] nvarchar(max) NOT NULL,
    [DateOccured] datetime NOT NULL,
    PRIMARY KEY ([MessageID])
)
GO
CREATE TABLE [dbo].[Messages_Outgoing] (
    [MessageID] uniqueidentifier NOT NULL,
    [Label] nvarchar(max) NOT NULL,
    [DateSent] datetime NOT NULL,
    [To] nvarchar(max) NOT NULL,
    [Data] varbinary(max) NULL,
    [RowID] bigint IDENTITY(1,1) NOT NULL,
    PRIMARY KEY ([MessageID])
)
GO
CREATE TABLE [dbo].[Messages_Unknown] (
    [MessageID] uniqueidentifier NOT NULL,
    [Label] nvarchar(max) NOT NULL,
    [DateReceived] datetime NOT NULL,
    [From] nvarchar(max) NULL,
    [Data] varbinary(max) NULL,
    PRIMARY KEY ([MessageID])
)
GO
CREATE TABLE [dbo].[Mesure] (
    [MesureID] uniqueidentifier NOT NULL,
    [Visible] bit NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [ValeurEnGrammes] float NOT NULL,
    [IsPoids] bit NOT NULL,
    [NomEn] nvarchar(max) NULL,
    PRIMARY KEY ([MesureID])
)
GO
CREATE TABLE [dbo].[MixMatch] (
    [MixMatchID] uniqueidentifier NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Rabais] float NOT NULL,
    [Qte] smallint NOT NULL,
    [PrixDeVente] float NOT NULL,
    [Description] nvarchar(max) NULL,
    [DateCreation] datetime NOT NULL,
    [Actif] bit NOT NULL,
    [Version] datetime NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    PRIMARY KEY ([MixMatchID])
)
GO
CREATE TABLE [dbo].[InvTransaction] (
    [TransactionID] uniqueidentifier NOT NULL,
    [NumeroTrans] int NOT NULL,
    [Numero] nvarchar(max) NULL,
    [Nom] nvarchar(max) NULL,
    [QteTot] float NOT NULL,
    [DateCreation] datetime NOT NULL,
    [Date2] datetime NULL,
    [Operateur] nvarchar(max) NOT NULL,
    [MontantTot] float NOT NULL,
    [TaxesTot] float NOT NULL,
    [Montant2] float NULL,
    [Temps] int NULL,
    [Statut] int NOT NULL,
    [Type] int NOT NULL,
    [Date3] datetime NULL,
    [ID2] uniqueidentifier NULL,
    [Qte2] float NULL,
    [Texte] nvarchar(max) NULL,
    [Montant3] float NULL,
    [Montant4] float NULL,
    [Montant5] float NULL,
    [Texte2] nvarchar(max) NULL,
    [Boolean1] bit NOT NULL,
    [Boolean2] bit NOT NULL,
    [Boolean3] bit NOT NULL,
    [TPS] decimal(19,4) NULL,
    [TVQ] decimal(19,4) NULL,
    PRIMARY KEY ([TransactionID])
)
GO
CREATE TABLE [dbo].[InvTransLog] (
    [FK_TransactionID] uniqueidentifier NOT NULL,
    [Operateur] nvarchar(max) NULL,
    [Statut] int NULL,
    [DateCreation] datetime NULL
)
GO
CREATE TABLE [dbo].[ModificationPrix] (
    [ProduitID] uniqueidentifier NOT NULL,
    [FK_UtilisateurID] int NULL,
    [IsNew] bit NOT NULL,
    [Prix] float NOT NULL,
    [PctFournisseur] float NOT NULL,
    [PctBPT] float NOT NULL,
    [CoutCaisse] float NOT NULL,
    [PctFournisseurCaisse] float NOT NULL,
    [PctBPTCaisse] float NOT NULL,
    [BPT] bit NOT NULL,
    [QtePrixPaquet] smallint NOT NULL,
    [RabaisPrixPaquet] float NOT NULL,
    [QteParMesure] float NOT NULL,
    [QteMesure] float NOT NULL,
    [Multiple] float NOT NULL,
    [MultipleAchat] smallint NOT NULL,
    [FK_LocalisationID] int NULL,
    [DateModification] datetime NOT NULL
)
GO
CREATE TABLE [dbo].[Numbers] (
    [n] int NULL
)
GO
CREATE TABLE [dbo].[NumeroInvTransaction] (
    [ProchainNumero] int NOT NULL
)
GO
CREATE TABLE [dbo].[NumeroTransaction] (
    [ProchainNumero] int NOT NULL
)
GO
CREATE TABLE [dbo].[PaiementTransaction] (
    [PaiementTransactionID] uniqueidentifier NOT NULL,
    [FK_TransactionID] uniqueidentifier NOT NULL,
    [ModePaiement] tinyint NOT NULL,
    [MontantPaiement] float NOT NULL,
    [CertificatID] uniqueidentifier NULL,
    [FK_CarteCadeauID] nvarchar(max) NULL,
    PRIMARY KEY ([PaiementTransactionID])
)
GO
CREATE TABLE [dbo].[Photo] (
    [PhotoID] uniqueidentifier NOT NULL,
    [Data] varbinary(max) NOT NULL,
    [Version] datetime NOT NULL,
    PRIMARY KEY ([PhotoID])
)
GO
CREATE TABLE [dbo].[Poste] (
    [ID] uniqueidentifier NOT NULL,
    [Actif] bit NOT NULL,
    [Nom] nvarchar(max) NULL,
    [Nonce] int NULL,
    [LastAccess] datetime NULL,
    [DateCreation] datetime NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[Produit] (
    [ProduitID] uniqueidentifier NOT NULL,
    [FK_PhotoID] uniqueidentifier NULL,
    [Numero] nvarchar(max) NOT NULL,
    [Categorie] nvarchar(max) NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Description] nvarchar(max) NOT NULL,
    [QteParMesure] float NOT NULL,
    [QteMesure] float NOT NULL,
    [FK_MesureID] uniqueidentifier NOT NULL,
    [Prix] float NOT NULL,
    [PctFournisseur] float NOT NULL,
    [AuPoids] bit NOT NULL,
    [BalEtqDirty] bit NOT NULL,
    [TpsApplicable] bit NOT NULL,
    [TvqApplicable] bit NOT NULL,
    [Actif] bit NOT NULL,
    [Version] datetime NOT NULL,
    [AfficherWeb] bit NOT NULL,
    [LocPrin] nvarchar(max) NOT NULL,
    [FK_FournisseurID] uniqueidentifier NOT NULL,
    [CodeFourn] nvarchar(max) NULL,
    [EnCommande] bit NOT NULL,
    [QteCommande] float NULL,
    [Consigne] float NOT NULL,
    [Multiple] float NOT NULL,
    [BPT] bit NOT NULL,
    [Reminder] datetime NULL,
    [NumeroCaisse] nvarchar(max) NULL,
    [PctFournisseurCaisse] float NOT NULL,
    [LocSec] tinyint NOT NULL,
    [Provenance] nvarchar(max) NOT NULL,
    [Detaxable] bit NOT NULL,
    [NumeroAlt] nvarchar(max) NULL,
    [Tare] float NOT NULL,
    [Name] nvarchar(max) NOT NULL,
    [Marque] nvarchar(max) NULL,
    [DispoWeb] bit NOT NULL,
    [Arrondi] bit NOT NULL,
    [CoutCaisse] float NOT NULL,
    [CsCoutPoidsTot] bit NOT NULL,
    [NouvEtiqReq] bit NOT NULL,
    [ImprEtiqCodeBar] int NULL,
    [ImprEtiqCodeBar2] int NULL,
    [QtePrixPaquet] smallint NOT NULL,
    [RabaisPrixPaquet] float NOT NULL,
    [FK_MixMatchID] uniqueidentifier NULL,
    [MultipleAchat] smallint NOT NULL,
    [Dedouanage] bit NOT NULL,
    [IgnoreQteInv] bit NOT NULL,
    [NonTaxableAchat] bit NOT NULL,
    [PctBPT] float NOT NULL,
    [PctBPTCaisse] float NOT NULL,
    [SousCategorie] smallint NOT NULL,
    [Nouveaute] bit NOT NULL,
    [NonConsigneAchat] bit NOT NULL,
    [JoursMeilleurAvant] smallint NOT NULL,
    [Vegan] bit NOT NULL,
    [MessageRuptureInv] nvarchar(max) NOT NULL,
    [FraisSecCong] nvarchar(max) NOT NULL,
    [ExpediablePosteCanada] bit NOT NULL,
    [Largeur] float NOT NULL,
    [Hauteur] float NOT NULL,
    [Profondeur] float NOT NULL,
    [PoidsExpedition] float NOT NULL,
    [Alcool] bit NOT NULL,
    [Ecouler] bit NOT NULL,
    [FacteurSecurite] decimal(19,4) NOT NULL,
    [LargeurCs] float NOT NULL,
    [HauteurCs] float NOT NULL,
    [ProfondeurCs] float NOT NULL,
    [PoidsExpeditionCs] float NOT NULL,
    [ExpediablePosteCanadaCs] bit NOT NULL,
    [Fragile] bit NOT NULL,
    [FK_LocalisationID] int NULL,
    [IndexRO] int NULL,
    PRIMARY KEY ([ProduitID])
)
GO
CREATE TABLE [dbo].[ProduitACommander] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Type] tinyint NOT NULL,
    [Statut] tinyint NOT NULL,
    [QteC] decimal(19,4) NOT NULL,
    [QteR] decimal(19,4) NOT NULL,
    [DateCreation] datetime NOT NULL,
    [DateReservation] datetime NULL,
    [DateFermeture] datetime NULL,
    [FK_RecetteID] uniqueidentifier NULL,
    [FK_MembreID] uniqueidentifier NULL,
    [FK_InvTransactionID] uniqueidentifier NULL,
    [FK_PaiementID] uniqueidentifier NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[ProduitFacteurSecuriteDelta] (
    [Semaine] tinyint NOT NULL,
    [Delta] decimal(19,4) NOT NULL
)
GO
CREATE TABLE [dbo].[ProduitFournisseur] (
    [ProduitFournisseurID] uniqueidentifier NOT NULL,
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [FK_FournisseurID] uniqueidentifier NOT NULL,
    [ParDefaut] bit NOT NULL,
    [CoutCaisse] float NOT NULL,
    [CodeFourn] nvarchar(max) NULL,
    [EnCommande] bit NOT NULL,
    [QteCommande] float NOT NULL,
    [Provenance] nvarchar(max) NULL,
    [QteParMesure] float NOT NULL,
    [Multiple] float NOT NULL,
    [QteMesure] float NOT NULL,
    [MultipleAchat] float NOT NULL,
    [NonConsigneAchat] bit NOT NULL,
    [NonTaxableAchat] tinyint NOT NULL,
    [TpsApplicable] bit NOT NULL,
    [TvqApplicable] bit NOT NULL,
    [Actif] bit NOT NULL,
    [FK_ProvenanceID] int NULL,
    PRIMARY KEY ([ProduitFournisseurID])
)
GO
CREATE TABLE [dbo].[Recette] (
    [RecetteID] uniqueidentifier NOT NULL,
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Temps_Prep] smallint NULL,
    [Portion_Recette] decimal(19,4) NULL,
    [Actif] bit NOT NULL,
    [Poids_Min] smallint NULL,
    [Version] datetime NOT NULL,
    [Cout] float NULL,
    [Preremption] smallint NOT NULL,
    [FK_Type] nvarchar(max) NULL,
    [Piquant] tinyint NOT NULL,
    [Avertissement] nvarchar(max) NULL,
    PRIMARY KEY ([RecetteID])
)
GO
CREATE TABLE [dbo].[RecetteType] (
    [IdColumn] int IDENTITY(1,1) NOT NULL,
    [Type] nvarchar(max) NOT NULL,
    [HexColour] nvarchar(max) NOT NULL,
    PRIMARY KEY ([IdColumn])
)
GO
CREATE TABLE [dbo].[RemboursementDepenseCompte] (
    [CompteDepensesID] bigint IDENTITY(1,1) NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Description] nvarchar(max) NOT NULL,
    PRIMARY KEY ([CompteDepensesID])
)
GO
CREATE TABLE [dbo].[RemboursementDepenseLog] (
    [FK_TransactionID] bigint NOT NULL,
    [Operateur] nvarchar(max) NOT NULL,
    [Description] nvarchar(max) NOT NULL,
    [DateCreation] datetime NOT NULL
)
GO
CREATE TABLE [dbo].[RemboursementDepenseTransaction] (
    [TransactionID] bigint IDENTITY(1,1) NOT NULL,
    [DateCreation] datetime NOT NULL,
    [Fournisseur] nvarchar(max) NOT NULL,
    [FK_CompteDepense] bigint NOT NULL,
    [Montant] decimal(19,4) NOT NULL,
    [TPS] decimal(19,4) NOT NULL,
    [TVQ] decimal(19,4) NOT NULL,
    [Total] decimal(19,4) NOT NULL,
    [Statut] int NOT NULL,
    [Commentaire] nvarchar(max) NOT NULL,
    [FK_MembreID] uniqueidentifier NOT NULL,
    [FK_SuccursaleID] uniqueidentifier NOT NULL,
    [TransSurLaCaisseID] nvarchar(max) NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    PRIMARY KEY ([TransactionID])
)
GO
CREATE TABLE [dbo].[SousCategorie] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Description] nvarchar(max) NOT NULL,
    [DescriptionEn] nvarchar(max) NOT NULL,
    [FK_CompteAchatID] int NULL,
    [Categorie] int NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[TPVInfoLot] (
    [TPVLotID] uniqueidentifier NOT NULL,
    [DateCreation] datetime NOT NULL,
    [SPSI_ADMIN_REPORT_65] nvarchar(max) NULL,
    [SPSI_BATCH_STATUS_04] nvarchar(max) NULL,
    [SPSI_BATCH_NUM_43] nvarchar(max) NULL,
    [SPSI_POS_NUM_37] nvarchar(max) NULL,
    [BATCH_TOTAL] float NULL,
    PRIMARY KEY ([TPVLotID])
)
GO
CREATE TABLE [dbo].[TPVInfoLot_Totaux] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [TPVTotauxID] uniqueidentifier NOT NULL,
    [FK_TPVLotID] uniqueidentifier NOT NULL,
    [TypeCarte] nvarchar(max) NULL,
    [TypeTransaction] tinyint NULL,
    [NombreTransaction] nvarchar(max) NULL,
    [MontantTotal] float NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[TPVTransaction] (
    [CertificatID] uniqueidentifier NOT NULL,
    [SPSI_SERVICE_ID_13] nvarchar(max) NULL,
    [SPSI_POS_NUM_37] nvarchar(max) NULL,
    [SPSI_AMOUNT1_01] nvarchar(max) NULL,
    [SPSI_AMOUNT2_02] nvarchar(max) NULL,
    [SPSI_CARD_TYPE_07] nvarchar(max) NULL,
    [SPSI_CARD_NUM_06] nvarchar(max) NULL,
    [SPSI_SEQ_NUM_12] nvarchar(max) NULL,
    [SPSI_TRX_REF_NUM_75] nvarchar(max) NULL,
    [SPSI_AUTHOR_NUM_03] nvarchar(max) NULL,
    [SPSI_CUSTOMER_RECEIPT_39] nvarchar(max) NULL,
    [SPSI_MERCHANT_RECEIPT_64] nvarchar(max) NULL,
    [SPSI_BATCH_NUMB_43] nvarchar(max) NULL,
    [SPSI_CAP_ACC_BALANCE_21] nvarchar(max) NULL,
    [SPSI_TRX_SIGNATURE_INFO_46] nvarchar(max) NOT NULL,
    [DateCreation] datetime NOT NULL,
    PRIMARY KEY ([CertificatID])
)
GO
CREATE TABLE [dbo].[Transaction] (
    [TransactionID] uniqueidentifier NOT NULL,
    [FK_MembreID] uniqueidentifier NOT NULL,
    [FK_MembreReceveurID] uniqueidentifier NULL,
    [FK_SuccursaleID] uniqueidentifier NOT NULL,
    [Type] tinyint NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    [DateCreation] datetime NOT NULL,
    [TPS] float NOT NULL,
    [TVQ] float NOT NULL,
    [Rabais] float NOT NULL,
    [DatePaiement] datetime NULL,
    [RaisonAnnulation] tinyint NULL,
    [PointsAvant] float NULL,
    [Note] nvarchar(max) NOT NULL,
    [FactureOriginale] nvarchar(max) NOT NULL,
    [CreePar] nvarchar(max) NOT NULL,
    [PayePar] nvarchar(max) NULL,
    [AnnulePar] nvarchar(max) NULL,
    [Version] datetime NOT NULL,
    PRIMARY KEY ([TransactionID])
)
GO
CREATE TABLE [dbo].[TypeAjustInv] (
    [IdColumn] int NOT NULL,
    [Type] nvarchar(max) NOT NULL,
    [Groupe] tinyint NULL,
    [Description] nvarchar(max) NULL,
    [TypeEn] nvarchar(max) NULL,
    [DescriptionEn] nvarchar(max) NULL,
    PRIMARY KEY ([IdColumn])
)
GO
CREATE TABLE [dbo].[TypeCartes] (
    [CodeCarte] nvarchar(max) NOT NULL,
    [NomCarte] nvarchar(max) NULL,
    [NumeroCarte] nvarchar(max) NULL
)
GO
CREATE TABLE [dbo].[Utilisateur] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [IDComptable] nvarchar(max) NULL,
    [Numero] nvarchar(max) NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Admin] bit NOT NULL,
    [MotDePasse] varbinary(max) NULL,
    [FK_SuperiorID] int NULL,
    [FK_MembreID] uniqueidentifier NOT NULL,
    [DateCreation] datetime NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[UtilisateurGroupe] (
    [FK_UtilisateurID] int NOT NULL,
    [FK_GroupeID] int NOT NULL,
    PRIMARY KEY ([FK_UtilisateurID], [FK_GroupeID])
)
GO
CREATE TABLE [dbo].[UtilisateurPermission] (
    [FK_UtilisateurID] int NOT NULL,
    [FK_PermissionID] nvarchar(255) NOT NULL,
    PRIMARY KEY ([FK_UtilisateurID], [FK_PermissionID])
)
GO
CREATE TABLE [dbo].[ValeurNutritive] (
    [ValeurNutritiveID] uniqueidentifier NOT NULL,
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [FK_MesureID] int NOT NULL,
    [MeasureDescFR] nvarchar(max) NULL,
    [MeasureDescEN] nvarchar(max) NULL,
    [ParDefaut] bit NOT NULL,
    [FK_FoodID] int NULL,
    [DateCreation] datetime NULL,
    [FacteurConversion] decimal(19,4) NULL,
    [UniteDe] nvarchar(max) NOT NULL,
    [UniteA] nvarchar(max) NOT NULL,
    PRIMARY KEY ([ValeurNutritiveID])
)
GO
CREATE TABLE [dbo].[ValeurNutritiveItem] (
    [FK_ValeurNutritiveID] uniqueidentifier NOT NULL,
    [FK_NutrimentID] nvarchar(255) NOT NULL,
    [Valeur] decimal(19,4) NOT NULL,
    PRIMARY KEY ([FK_ValeurNutritiveID], [FK_NutrimentID])
)
GO
CREATE TABLE [dbo].[Etiquette] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [InstallID] int NULL,
    [Visible] bit NOT NULL,
    [Nom] nvarchar(max) NOT NULL,
    [Description] nvarchar(max) NULL,
    [Content] varbinary(max) NULL,
    [Sections] nvarchar(max) NOT NULL,
    [DemanderQte] bit NOT NULL,
    [SetNouvEtiqReq] tinyint NOT NULL,
    [Caisse] bit NOT NULL,
    [GenDeductInv] bit NOT NULL,
    [Update] bit NOT NULL,
    [Version] datetime NOT NULL,
    [InstallVersion] nvarchar(max) NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[EtiquetteImpression] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Count] int NOT NULL,
    [FK_EtiquetteID] int NOT NULL,
    [Application] nvarchar(max) NULL,
    [FK_UtilisateurID] int NULL,
    [ProduitID] uniqueidentifier NOT NULL,
    [Weight] decimal(19,4) NULL,
    [ValeurNutritiveData] nvarchar(max) NULL,
    [DescriptionCombo] nvarchar(max) NULL,
    [NumeroLot] nvarchar(max) NULL,
    [Provenance] nvarchar(max) NULL,
    [DateExpiration] datetime NULL,
    [DateCreation] datetime NOT NULL,
    PRIMARY KEY ([ID])
)
GO
