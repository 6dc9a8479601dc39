-- Tables of the dramefenBI database (statistics tables).
USE [dramefenBI]
GO
CREATE TABLE [dbo].[Stats_InvTransaction] (
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Date] datetime NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    [NomFr] nvarchar(max) NOT NULL,
    [Montant] decimal(19,4) NOT NULL,
    [QuantiteUn] float NOT NULL,
    [CoutMoy] decimal(19,4) NOT NULL,
    [LocPrin] nvarchar(max) NOT NULL,
    [SousCategorieNu] smallint NOT NULL,
    [CategorieFr] nvarchar(max) NOT NULL,
    [FraisSecCong] nvarchar(max) NOT NULL,
    [Marque] nvarchar(max) NOT NULL,
    [QteParMesure] float NOT NULL,
    [Multiple] float NOT NULL,
    [QteMesure] float NOT NULL,
    [Unite] nvarchar(max) NOT NULL,
    [FormatVente] nvarchar(max) NOT NULL,
    [SousCategorieFr] nvarchar(max) NOT NULL,
    [SousCategorieEn] nvarchar(max) NOT NULL,
    [CategorieEn] nvarchar(max) NOT NULL,
    [NomEn] nvarchar(max) NOT NULL,
    [TypeInvTransInt] int NOT NULL,
    [TypeInvTransDescription] nvarchar(max) NOT NULL
)
GO
CREATE TABLE [dbo].[Stats_Jour] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Date] datetime NOT NULL,
    [VentesEnMag] decimal(19,4) NULL,
    [VentesEnLigne] decimal(19,4) NULL,
    [VentesTotal] decimal(19,4) NULL,
    [HeuresTrav] decimal(19,4) NULL,
    [TotalSalaires] decimal(19,4) NULL,
    [NbTransactionEnMag] int NULL,
    [NbTransactionEnLigne] int NULL,
    [NbProduitRupture] int NULL,
    [NbProduitTotal] int NULL,
    [MargeBruteEnMag] decimal(19,4) NULL,
    [MargeBruteEnLigne] decimal(19,4) NULL,
    [MargeBruteTotal] decimal(19,4) NULL,
    [NbProduitRuptureEpuise] int NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[Stats_Produit] (
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Date] datetime NOT NULL,
    [Numero] nvarchar(max) NOT NULL,
    [NomFr] nvarchar(max) NOT NULL,
    [VenduPar] nvarchar(max) NOT NULL,
    [Ventes] decimal(19,4) NOT NULL,
    [QuantiteUn] float NOT NULL,
    [CoutMoy] decimal(19,4) NOT NULL,
    [PrixMoy] decimal(19,4) NOT NULL,
    [MajorationNetDollar] decimal(19,4) NOT NULL,
    [MajorationBrutePourc] decimal(19,4) NOT NULL,
    [LocPrin] nvarchar(max) NOT NULL,
    [SousCategorieNu] smallint NOT NULL,
    [CategorieFr] nvarchar(max) NOT NULL,
    [FraisSecCong] nvarchar(max) NOT NULL,
    [Marque] nvarchar(max) NOT NULL,
    [QteParMesure] float NOT NULL,
    [Multiple] float NOT NULL,
    [QteMesure] float NOT NULL,
    [Unite] nvarchar(max) NOT NULL,
    [FormatVente] nvarchar(max) NOT NULL,
    [RabaisPaquet] decimal(19,4) NOT NULL,
    [NbRabaisPaquet] decimal(19,4) NOT NULL,
    [RabaisUnitaire] decimal(19,4) NOT NULL,
    [NbRabaisUnitaire] decimal(19,4) NOT NULL,
    [EstCaisse] bit NOT NULL,
    [QteCaisse] float NOT NULL,
    [SousCategorieFr] nvarchar(max) NOT NULL,
    [SousCategorieEn] nvarchar(max) NOT NULL,
    [CategorieEn] nvarchar(max) NOT NULL,
    [NomEn] nvarchar(max) NOT NULL
)
GO
CREATE TABLE [dbo].[Stats_Sem] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Date] datetime NOT NULL,
    [HeuresTrav] decimal(19,4) NULL,
    [VentesEnMag] decimal(19,4) NULL,
    [VentesEnLigne] decimal(19,4) NULL,
    [VentesTotal] decimal(19,4) NULL,
    [NbProduitRupture] int NULL,
    [NbProduitTotal] int NULL,
    [TotalSalaires] decimal(19,4) NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[Ventes_Mois] (
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Ventes] float NOT NULL,
    PRIMARY KEY ([FK_ProduitID])
)
GO
CREATE TABLE [dbo].[Ventes_Sem] (
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Ventes] float NOT NULL,
    PRIMARY KEY ([FK_ProduitID])
)
GO
CREATE TABLE [dbo].[Ventes_12Mois] (
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Ventes] float NOT NULL,
    PRIMARY KEY ([FK_ProduitID])
)
GO
CREATE TABLE [dbo].[Ventes_2Jour] (
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Ventes] float NOT NULL,
    PRIMARY KEY ([FK_ProduitID])
)
GO
CREATE TABLE [dbo].[Ventes_2Mois] (
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Ventes] float NOT NULL,
    PRIMARY KEY ([FK_ProduitID])
)
GO
CREATE TABLE [dbo].[Ventes_2Sem] (
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Ventes] float NOT NULL,
    PRIMARY KEY ([FK_ProduitID])
)
GO
CREATE TABLE [dbo].[Ventes_6Mois] (
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Ventes] float NOT NULL,
    PRIMARY KEY ([FK_ProduitID])
)
GO
