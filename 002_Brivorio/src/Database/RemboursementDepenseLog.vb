' Maps reimbursement log rows, each tying a transaction ID to an operator, a description and a
' creation time, through the shared LINQ to SQL context. There is no key lookup, so rows are read
' through Table and added or removed with the queued Insert and Delete.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq

Namespace Database
<Table(Name:="dramefen.dbo.RemboursementDepenseLog")>
Public Class RemboursementDepenseLog

	Sub New()
	End Sub

	#Region "Columns"

	''' <summary>
	''' All four columns together form the primary key, so two entries are distinct only if at least
	''' one of these values differs.
	''' </summary>
	<Column(Name:="FK_TransactionID", Storage:="_FK_TransactionID", CanBeNull:=False, IsPrimaryKey:=True)>
	Public Property FK_TransactionID As Long

	<Column(Name:="Operateur", Storage:="_Operateur", CanBeNull:=False, IsPrimaryKey:=True)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Operateur As String

	<Column(Name:="Description", Storage:="_Description", CanBeNull:=False, IsPrimaryKey:=True)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Description As String

	''' <summary>
	''' An entry inserted without setting this value records the SQL datetime minimum.
	''' </summary>
	<Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=False, IsPrimaryKey:=True)>
	Public Property DateCreation As DateTime = SqlTypes.SqlDateTime.MinValue

	#End Region

	#Region "Static Methods"

	Public Shared ReadOnly Property Table() As Table(Of RemboursementDepenseLog)
		Get
			Return BrivorioDataContext.I.GetTable(Of RemboursementDepenseLog)()
		End Get
	End Property

	#End Region

	#Region "Instance Methods"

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
