Imports System.Data.Linq.Mapping

Namespace Database
''' <summary>
''' Classe mapper sur la table Stats_Sem de la base de données.
''' </summary>
<Table(name:="dramefenBI.dbo.Stats_Sem")> _
Public Class Stats_Sem

#Region "CHAMPS"

	''' <summary>
	''' Filled in by the database on SubmitChanges. Until then a new object holds 0, so read ID only
	''' after submitting.
	''' </summary>
	<Column(Storage:="_ID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)> _
	Public Property ID As Integer

	''' <summary>
	''' Not nullable: an unset Date is sent as the type's default value, never as NULL.
	''' </summary>
	<Column(Storage:="_Date", CanBeNull:=False)> _
	Public Property [Date] As Date

	<Column(Storage:="_HeuresTrav", CanBeNull:=True)> _
	Public Property HeuresTrav As Decimal?

	<Column(Storage:="_VentesEnMag", CanBeNull:=True)> _
	Public Property VentesEnMag As Decimal?

	<Column(Storage:="_VentesEnLigne", CanBeNull:=True)> _
	Public Property VentesEnLigne As Decimal?

	<Column(Storage:="_VentesTotal", CanBeNull:=True)> _
	Public Property VentesTotal As Decimal?

	<Column(Storage:="_NbProduitRupture", CanBeNull:=True)> _
	Public Property NbProduitRupture As Integer?

	<Column(Storage:="_NbProduitTotal", CanBeNull:=True)> _
	Public Property NbProduitTotal As Integer?

	<Column(Storage:="_TotalSalaires", CanBeNull:=True)> _
	Public Property TotalSalaires As Decimal?

#End Region

#Region "GETTERS"

	''' <summary>
	''' Permet de récupérer la table depuis la base de données instanciée dans la classe Context. <p></p>
	''' NE PAS UTILISER D'AUTRE DATACONTEXT.
	''' </summary>
	Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of Stats_Sem)
		Get
			Return Context.BrivorioDB.GetTable(Of Stats_Sem)()
		End Get
	End Property

	''' <summary>
	''' Renvoie la ligne de la table dont l'ID correspond.
	''' </summary>
	''' <param name="ID">L'ID de la semaine en question</param>
	''' <returns>Une entrée de la table Stats_Sem correspondante</returns>
	Public Shared Function GetByID(ID As Integer) As Stats_Sem
		' Returns Nothing when no week has this ID.
		Return Table.FirstOrDefault(Function(s) s.ID = ID)
	End Function

#End Region

#Region "METHODES"

	''' <summary>
	''' Insertion de l'objet dans la table Stats_Sem en mémoire vive.
	''' </summary>
	''' <param name="submit">Spécifie si l'insertion dans la table doit être exécutée en base de données (par défaut : FALSE).</param>
	Public Sub Insert(Optional submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		' Flushes every pending change of the shared context, not just this insert. With False,
		' the row waits for the next SubmitChanges.
		If submit Then Table.Context.SubmitChanges()
	End Sub

	''' <summary>
	''' Suppression de l'objet dans la table Stats_Sem. <p></p>
	''' Lorsque l'on supprime un objet de la table Stats_Sem...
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
