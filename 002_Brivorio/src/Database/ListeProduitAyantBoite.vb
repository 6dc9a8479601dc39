' Maps the one-column dramefen.dbo.ListeProduitAyantBoite table, keyed by Numero, through LINQ to
' SQL. There is no key lookup method, so callers query Table directly. Insert and Delete queue
' changes on the context from BrivorioDataContext.I and submit them only when asked.
Imports System.Data.Linq.Mapping, System.ComponentModel.DataAnnotations, System.ComponentModel, System.Linq.Expressions

Namespace Database
<Table(Name:="dramefen.dbo.ListeProduitAyantBoite")> _
Partial Public Class ListeProduitAyantBoite

	Private _Numero As String


	<Column(Name:="Numero", Storage:="_Numero", CanBeNull:=True, IsPrimaryKey:=True)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Numero As String
		Get
			Return Me._Numero
		End Get
		Set(ByVal value As String)
			Me._Numero = value
		End Set
	End Property


	Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of ListeProduitAyantBoite)
		Get
			Return BrivorioDataContext.I.GetTable(Of ListeProduitAyantBoite)
		End Get
	End Property


	Public Sub Insert(Optional submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

	Public Event Deleting(sender As Object)
	Public Sub Delete(Optional submit As Boolean = False)
		' Handlers run before the row is queued, and an exception from one stops the delete.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

End Class
End Namespace
