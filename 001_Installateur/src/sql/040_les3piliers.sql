-- Tables of the les3piliers database (delivery services).
USE [les3piliers]
GO
CREATE TABLE [dbo].[LivraisonServiceCodePostal] (
    [FK_CommandeWebServiceLivraisonID] uniqueidentifier NOT NULL,
    [CodePostal] nvarchar(255) NOT NULL,
    PRIMARY KEY ([FK_CommandeWebServiceLivraisonID], [CodePostal])
)
GO
CREATE TABLE [dbo].[LivraisonServiceDispo] (
    [FK_CommandeWebServiceLivraisonID] uniqueidentifier NOT NULL,
    [JourSem] nvarchar(max) NOT NULL,
    [HeureDebut] int NOT NULL,
    [HeureFin] int NOT NULL,
    [MinuteMax] int NULL
)
GO
CREATE TABLE [dbo].[LivraisonStatut] (
    [ID] int NOT NULL,
    [Description] nvarchar(max) NOT NULL,
    [DescriptionLongue] nvarchar(max) NOT NULL,
    PRIMARY KEY ([ID])
)
GO
CREATE TABLE [dbo].[LivraisonTarif] (
    [CodePostal] nvarchar(255) NOT NULL,
    [FraisLivraison] float NOT NULL,
    [TypeProduit] nvarchar(max) NOT NULL,
    [Statut] bit NOT NULL,
    [EstPrixFixe] bit NOT NULL,
    PRIMARY KEY ([CodePostal])
)
GO
