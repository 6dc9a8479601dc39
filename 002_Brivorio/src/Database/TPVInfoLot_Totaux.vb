' LINQ to SQL mapping for one row of per-category totals, linked to a lot by value through
' FK_TPVLotID and grouped with its sibling rows by TPVTotauxID. All access goes through the shared
' Table property. Insert and Delete only queue a change on that table, and nothing reaches the
' database until SubmitChanges runs, either through submit:=True or a later call on the same
' context.
Imports System.Data.SqlClient
Imports System.Linq.Expressions
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports Brivorio.Extensions

Namespace Database
	<Table(Name:="dramefen.dbo.TPVInfoLot_Totaux")>
	Public Class TPVInfoLot_Totaux

		''' <summary>
		''' Filled in by the database. On a new object it stays 0 until SubmitChanges has run the
		''' insert.
		''' </summary>
		<Column(Name:="ID", Storage:="_ID", CanBeNull:=False, IsPrimaryKey:=True, IsDbGenerated:=True)>
		Public Property ID As Integer

		''' <summary>
		''' Shared by the rows of one card type's totals, one row per category.
		''' </summary>
		<Column(Name:="TPVTotauxID", Storage:="_TPVTotauxID", CanBeNull:=False)>
		Public Property TPVTotauxID As Guid

		''' <summary>
		''' No association is mapped, so nothing here checks that the lot exists. The link holds
		''' only by matching values.
		''' </summary>
		<Column(Name:="FK_TPVLotID", Storage:="_FK_TPVLotID", CanBeNull:=False)>
		Public Property FK_TPVLotID As Guid

		''' <summary>
		''' LINQ to SQL does not read DisplayFormat. The attribute only matters to UI binding that
		''' honours DataAnnotations.
		''' </summary>
		<Column(Name:="TypeCarte", Storage:="_TypeCarte", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property TypeCarte As String

		<Column(Name:="TypeTransaction", Storage:="_TypeTransaction", CanBeNull:=True)>
		Public Property TypeTransaction As Byte?

		<Column(Name:="NombreTransaction", Storage:="_NombreTransaction", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property NombreTransaction As String

		<Column(Name:="MontantTotal", Storage:="_MontantTotal", CanBeNull:=True)>
		Public Property MontantTotal As Double?

		Public Shared ReadOnly Property Table As Linq.Table(Of TPVInfoLot_Totaux)
			Get
				Return BrivorioDataContext.I.GetTable(Of TPVInfoLot_Totaux)()
			End Get
		End Property

		Overloads Shared Function GetByTPVTotauxID(TPVTotauxID As Guid) As TPVInfoLot_Totaux

			' Returns the first of the rows that share this ID, or Nothing when there is none.
			Return Table.FirstOrDefault(Function(t) t.TPVTotauxID = TPVTotauxID)

		End Function

		''' <summary>
		''' SubmitChanges flushes every pending change on the context, not just this row. With
		''' submit False the row waits for someone else's submit.
		''' </summary>
		Sub Insert(Optional submit As Boolean = False)
			Table.InsertOnSubmit(Me)
			If submit Then
				Table.Context.SubmitChanges()
			End If
		End Sub

		Public Event Deleting(ByVal sender As Object)
		Sub Delete(Optional submit As Boolean = False)
			' Handlers run before the delete is queued, and they run even when submit is False and
			' the delete is never saved.
			RaiseEvent Deleting(Me)
			Table.DeleteOnSubmit(Me)
			If submit Then
				Table.Context.SubmitChanges()
			End If
		End Sub

	End Class
End Namespace
