' Maps application log rows to a LINQ to SQL entity with the same table helpers as the other
' entities. Table fetches the table on each access and GetByID looks up a row by key. Insert and
' Delete queue changes that are written only when submit is True or when the context is submitted
' elsewhere.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq.Mapping

Namespace Database
<Table(Name:="dramefen.dbo.CommonLog")>
Public Class CommonLog
	''' <summary>
	''' The database assigns this key, so an inserted row reads 0 until SubmitChanges has run.
	''' </summary>
	<Column(Name:="ID", Storage:="_ID", CanBeNull:=False, IsPrimaryKey:=True, IsDbGenerated:=True)>
	Public Property ID As Integer
	<Column(Name:="DateAndTime", Storage:="_DateAndTime", CanBeNull:=False)>
	Public Property DateAndTime As Date = Data.SqlTypes.SqlDateTime.MinValue
	<Column(Name:="Level", Storage:="_Level", CanBeNull:=False)>
	Public Property Level As Byte
	<Column(Name:="FK_ApplicationID", Storage:="_FK_ApplicationID", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property FK_ApplicationID As String
	<Column(Name:="FK_PosteID", Storage:="_FK_PosteID", CanBeNull:=True)>
	Public Property FK_PosteID As Guid?
	<Column(Name:="Message", Storage:="_Message", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Message As String

	'==========================================================================
	'== Accès à la table.
	Public Shared ReadOnly Property Table As Data.Linq.Table(Of CommonLog)
		Get
			Return BrivorioDataContext.I.GetTable(Of CommonLog)()
		End Get
	End Property

	'== Retourne un enregistrement selon la clé primaire.
	Public Shared Function GetByID(ID As Integer) As CommonLog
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
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub


End Class
End Namespace
