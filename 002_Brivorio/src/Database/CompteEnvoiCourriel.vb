' Maps outgoing email account rows to a LINQ to SQL entity, with helpers to look up a row by key
' and to insert or delete a single row. All of them go through Table, which is obtained from
' BrivorioDataContext.I, so pending changes reach the database only after a submit on that
' context.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq.Mapping

Namespace Database
<Table(Name:="dramefen.dbo.CompteEnvoiCourriel")>
Public Class CompteEnvoiCourriel
	''' <summary>
	''' The key is database-generated, so a newly inserted account has no real ID before submit.
	''' </summary>
	<Column(Name:="ID", Storage:="_ID", CanBeNull:=False, IsPrimaryKey:=True, IsDbGenerated:=True)>
	Public Property ID As Integer
	<Column(Name:="FromEmail", Storage:="_FromEmail", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property FromEmail As String
	<Column(Name:="UserName", Storage:="_UserName", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property UserName As String
	<Column(Name:="MotdePass", Storage:="_MotdePass", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property MotdePass As String
	<Column(Name:="Actif", Storage:="_Actif", CanBeNull:=False)>
	Public Property Actif As Boolean

	'==========================================================================
	'== Accès à la table.
	Public Shared ReadOnly Property Table As Data.Linq.Table(Of CompteEnvoiCourriel)
		Get
			Return BrivorioDataContext.I.GetTable(Of CompteEnvoiCourriel)()
		End Get
	End Property

	'== Retourne un enregistrement selon la clé primaire.
	Public Shared Function GetByID(ID As Integer) As CompteEnvoiCourriel
		' Returns Nothing when no account has this ID; Actif is not checked, so inactive accounts
		' are returned too.
		Return (From c In Table
					 Where (c.ID = ID)
					 ).FirstOrDefault()
	End Function

	'== Ajouter un nouvel enregistrement.
	Public Sub Insert(Optional submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

	'== Suppression d'un enregistrement.
	Public Event Deleting(sender As Object)
	Public Sub Delete(Optional submit As Boolean = False)
		' Deleting fires even when submit is False, so handlers must not assume the row is already
		' gone from the database.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub


End Class
End Namespace
