-- Stored procedures of the dramefen database.
USE [dramefen]
GO
-- Takes a web order's items out of the inventory (or puts them back when @Retour is 1).
CREATE PROCEDURE [dbo].[CommandeWeb_ApplyToInventory]
    @CommandeWebID uniqueidentifier,
    @Retour bit
AS
UPDATE [dbo].[Inventaire]
SET [Quantite] = [Quantite] + (CASE WHEN @Retour = 1 THEN 1 ELSE -1 END) *
        (SELECT SUM([i].[Qte]) FROM [dbo].[CommandeWebItem] AS [i] WHERE [i].[FK_CommandeWebID] = @CommandeWebID AND [i].[FK_ProduitID] = [Inventaire].[ProduitID]),
    [TotalVendu] = [TotalVendu] - (CASE WHEN @Retour = 1 THEN 1 ELSE -1 END) *
        (SELECT SUM([i].[Qte]) FROM [dbo].[CommandeWebItem] AS [i] WHERE [i].[FK_CommandeWebID] = @CommandeWebID AND [i].[FK_ProduitID] = [Inventaire].[ProduitID])
WHERE [ProduitID] IN (SELECT [FK_ProduitID] FROM [dbo].[CommandeWebItem] WHERE [FK_CommandeWebID] = @CommandeWebID)
GO
-- Gives the pending price changes that have no user yet to the user who made them.
CREATE PROCEDURE [dbo].[ModificationPrix_SetUtilisateur]
    @UtilisateurID int
AS
UPDATE [dbo].[ModificationPrix]
SET [FK_UtilisateurID] = @UtilisateurID
WHERE [FK_UtilisateurID] IS NULL
GO
