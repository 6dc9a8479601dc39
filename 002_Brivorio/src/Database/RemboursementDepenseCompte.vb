' Maps expense reimbursement account rows, each with a number, name and description, to objects
' through the shared LINQ to SQL context. GetByCompteDepensesID reads one row by key. Insert and
' Delete queue changes that reach the database only when SubmitChanges runs.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq

Namespace Database
<Table(Name:="dramefen.dbo.RemboursementDepenseCompte")>
Public Class RemboursementDepenseCompte

	Sub New()
	End Sub

	#Region "Columns"

	<Column(Name:="CompteDepensesID", Storage:="_CompteDepensesID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)>
	Public Property CompteDepensesID As Long

	''' <summary>
	''' ConvertEmptyStringToNull False keeps an empty entry as an empty string instead of Nothing,
	''' which matters here because these columns reject null.
	''' </summary>
	<Column(Name:="Numero", Storage:="_Numero", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Numero As String

	<Column(Name:="Nom", Storage:="_Nom", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Nom As String

	<Column(Name:="Description", Storage:="_Description", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Description As String

	#End Region

	#Region "Static Methods"

	Public Shared ReadOnly Property Table() As Table(Of RemboursementDepenseCompte)
		Get
			Return BrivorioDataContext.I.GetTable(Of RemboursementDepenseCompte)()
		End Get
	End Property

	Public Shared Function GetByCompteDepensesID(ByVal CompteDepensesID As Long) As RemboursementDepenseCompte
		Return (From r In Table
		Where r.CompteDepensesID = CompteDepensesID).FirstOrDefault()
	End Function

	#End Region

	#Region "Instance Methods"

	''' <summary>
	''' SubmitChanges flushes every pending change on the shared context, not only this row.
	''' </summary>
	Public Sub Insert(Optional ByVal submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then
			Table.Context.SubmitChanges()
		End If
	End Sub

	Event Deleting(sender As Object)

	Public Sub Delete(Optional ByVal submit As Boolean = False)
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then
			Table.Context.SubmitChanges()
		End If
	End Sub

	#End Region

End Class
End Namespace
