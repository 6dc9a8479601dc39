-- Tables of the inventorydb database (inventory and recipe items).
USE [inventorydb]
GO
CREATE TABLE [dbo].[ItemInvTransaction] (
    [ItemInvTransactionID] uniqueidentifier NOT NULL,
    [FK_TransactionID] uniqueidentifier NOT NULL,
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Ordre] int NOT NULL,
    [Numero] nvarchar(max) NULL,
    [Nom] nvarchar(max) NULL,
    [Qte] float NOT NULL,
    [Format] nvarchar(max) NULL,
    [QteInfo] float NULL,
    [Cout] float NULL,
    [CodeFourn] nvarchar(max) NULL,
    [TaxesF] float NULL,
    [TaxesP] float NULL,
    [Qte2] float NULL,
    [Cout2] float NULL,
    [FacteurM] float NULL,
    [BPT] nvarchar(max) NULL,
    [ID2] uniqueidentifier NULL,
    PRIMARY KEY ([ItemInvTransactionID])
)
GO
CREATE TABLE [dbo].[ItemRecette] (
    [ItemRecetteID] uniqueidentifier NOT NULL,
    [FK_EtapeRecetteID] uniqueidentifier NOT NULL,
    [FK_ProduitID] uniqueidentifier NOT NULL,
    [Ratio] real NOT NULL,
    [Commentaire] nvarchar(max) NULL,
    [Ordre] tinyint NOT NULL,
    [QteInit] float NULL,
    [UniteMesureInit] nvarchar(max) NULL,
    PRIMARY KEY ([ItemRecetteID])
)
GO
