Imports System.Data.Linq.Mapping

Namespace Database
''' <summary>
''' Classe mapper sur la table Ventes_12Mois de la base de données.
''' </summary>
<Table(name:="dramefenBI.dbo.Ventes_12Mois")> _
Public Class Ventes_12Mois

#Region "CHAMPS"

	''' <summary>
	''' The database does not generate this key, so set it before Insert. There is one row per
	''' product.
	''' </summary>
	<Column(IsPrimaryKey:=True, CanBeNull:=False)> _
	Public FK_ProduitID As Guid

	''' <summary>
	''' Not nullable: an unset value is stored as 0.
	''' </summary>
	<Column(Storage:="_Ventes", CanBeNull:=False)> _
	Public Property Ventes As Double

#End Region

#Region "GETTERS"

	''' <summary>
	''' Permet de récupérer la table depuis la base de données instanciée dans la classe Context. <p></p>
	''' NE PAS UTILISER D'AUTRE DATACONTEXT.
	''' </summary>
	Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of Ventes_12Mois)
		Get
			Return Context.BrivorioDB.GetTable(Of Ventes_12Mois)()
		End Get
	End Property

	Public Shared Function GetByFK_ProduitID(FK_ProduitID As Guid) As Ventes_12Mois
		' Returns Nothing when the product has no row.
		Return Table.FirstOrDefault(Function(v) v.FK_ProduitID = FK_ProduitID)
	End Function

#End Region

#Region "METHODES"

	''' <summary>
	''' Insertion de l'objet dans la table Ventes_12Mois en mémoire vive.
	''' </summary>
	''' <param name="submit">Spécifie si l'insertion dans la table doit être exécutée en base de données (par défaut : FALSE).</param>
	Public Sub Insert(Optional submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		' Submits every pending change of the shared context, not only this insert.
		If submit Then Table.Context.SubmitChanges()
	End Sub

	''' <summary>
	''' Suppression de l'objet dans la table Ventes_12Mois. <p></p>
	''' Lorsque l'on supprime un objet de la table Ventes_12Mois...
	''' </summary>
	''' <param name="submit">Spécifie si la suppression dans la table doit être exécutée en base de données (par défaut : FALSE).</param>
	Public Sub Delete(Optional submit As Boolean = False)
		' Handlers run before the delete is queued. If one throws, nothing is queued.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub
	Public Event Deleting(sender As Object)

#End Region

End Class
End Namespace
