' Maps the one-column dramefen.dbo.ListeProduitARetirer table, keyed by its Numero string, through
' LINQ to SQL. Rows are read by querying the shared Table, and Insert and Delete queue changes on
' the context from BrivorioDataContext.I, sending them only when submit is True.
Imports System.Data.Linq.Mapping, System.ComponentModel.DataAnnotations, System.ComponentModel, System.Linq.Expressions

Namespace Database
<Table(Name:="dramefen.dbo.ListeProduitARetirer")> _
Partial Public Class ListeProduitARetirer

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


	Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of ListeProduitARetirer)
		Get
			Return BrivorioDataContext.I.GetTable(Of ListeProduitARetirer)
		End Get
	End Property


	Public Sub Insert(Optional submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

	Public Event Deleting(sender As Object)
	Public Sub Delete(Optional submit As Boolean = False)
		' Raised before DeleteOnSubmit, so handlers see the row still attached.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

End Class
End Namespace
