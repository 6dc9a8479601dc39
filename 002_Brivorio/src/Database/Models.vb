' Maps two SQL Server tables of the dramefen database to LINQ to SQL entity classes: transactions,
' and log entries that refer to a transaction by its ID. Each class reaches its table through
' BrivorioDataContext.I. Insert and Delete only queue the change on that table's context. Nothing
' is written until SubmitChanges runs, either because the caller passes submit:=True or because
' other code submits.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq.Mapping

Namespace Database

	<Table(Name:="dramefen.dbo.InvTransaction")>
	Public Class InvTransaction
		''' <summary>
		''' Storage names the compiler-generated backing field of the auto-property, so LINQ to SQL
		''' reads and writes the field directly instead of going through the property.
		''' </summary>
		<Column(Name:="TransactionID", Storage:="_TransactionID", IsPrimaryKey:=True, CanBeNull:=False)> Public Property TransactionID As Guid

		<Column(Name:="NumeroTrans", Storage:="_NumeroTrans", CanBeNull:=False)> Public Property NumeroTrans As Integer
		''' <summary>
		''' ConvertEmptyStringToNull:=False keeps an empty input as an empty string rather than
		''' turning it into Nothing.
		''' </summary>
		<Column(Name:="Numero", Storage:="_Numero", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Numero As String
		<Column(Name:="Nom", Storage:="_Nom", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Nom As String
		<Column(Name:="QteTot", Storage:="_QteTot", CanBeNull:=False)> Public Property QteTot As Double
		''' <summary>
		''' Starts at the smallest value SQL datetime accepts, because Date's own default lies below
		''' that range and would make the insert fail if the caller never sets the date.
		''' </summary>
		<Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=False)> Public Property DateCreation As Date = SqlTypes.SqlDateTime.MinValue
		<Column(Name:="Date2", Storage:="_Date2", CanBeNull:=True)> Public Property Date2 As Nullable(Of Date)
		''' <summary>
		''' The column rejects NULL, so this must be set (an empty string is allowed) before
		''' submitting.
		''' </summary>
		<Column(Name:="Operateur", Storage:="_Operateur", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Operateur As String
		<Column(Name:="MontantTot", Storage:="_MontantTot", CanBeNull:=False)> Public Property MontantTot As Double
		<Column(Name:="TaxesTot", Storage:="_TaxesTot", CanBeNull:=False)> Public Property TaxesTot As Double
		<Column(Name:="Montant2", Storage:="_Montant2", CanBeNull:=True)> Public Property Montant2 As Nullable(Of Double)
		<Column(Name:="Temps", Storage:="_Temps", CanBeNull:=True)> Public Property Temps As Nullable(Of Integer)
		<Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False)> Public Property Statut As Integer
		<Column(Name:="Type", Storage:="_Type", CanBeNull:=False)> Public Property Type As Integer
		<Column(Name:="Date3", Storage:="_Date3", CanBeNull:=True)> Public Property Date3 As Nullable(Of Date)
		<Column(Name:="ID2", Storage:="_ID2", CanBeNull:=True)> Public Property ID2 As Nullable(Of Guid)
		<Column(Name:="Qte2", Storage:="_Qte2", CanBeNull:=True)> Public Property Qte2 As Nullable(Of Double)
		<Column(Name:="Texte", Storage:="_Texte", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Texte As String
		<Column(Name:="Montant3", Storage:="_Montant3", CanBeNull:=True)> Public Property Montant3 As Nullable(Of Double)
		<Column(Name:="Montant4", Storage:="_Montant4", CanBeNull:=True)> Public Property Montant4 As Nullable(Of Double)
		<Column(Name:="Montant5", Storage:="_Montant5", CanBeNull:=True)> Public Property Montant5 As Nullable(Of Double)
		<Column(Name:="Texte2", Storage:="_Texte2", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Texte2 As String
		<Column(Name:="Boolean1", Storage:="_Boolean1", CanBeNull:=False)> Public Property Boolean1 As Boolean
		<Column(Name:="Boolean2", Storage:="_Boolean2", CanBeNull:=False)> Public Property Boolean2 As Boolean
		<Column(Name:="Boolean3", Storage:="_Boolean3", CanBeNull:=False)> Public Property Boolean3 As Boolean
		<Column(Name:="TPS", Storage:="_TPS", CanBeNull:=True)> Public Property TPS As Nullable(Of Decimal)
		<Column(Name:="TVQ", Storage:="_TVQ", CanBeNull:=True)> Public Property TVQ As Nullable(Of Decimal)

		Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of InvTransaction)
			Get
				Return BrivorioDataContext.I.GetTable(Of InvTransaction)
			End Get
		End Property
		''' <summary>
		''' The predicate is translated to SQL. The result is Nothing when no row has this ID.
		''' </summary>
		Public Shared Function GetByTransactionID(TransactionID As Guid) As InvTransaction
			Return Table.FirstOrDefault(Function(i) i.TransactionID = TransactionID)
		End Function
		''' <summary>
		''' Queues this object for insertion. SubmitChanges on the table's context flushes every
		''' pending change on that context, not only this row.
		''' </summary>
		Public Sub Insert(Optional submit As Boolean = False)
			Table.InsertOnSubmit(Me)
			If submit = True Then Table.Context.SubmitChanges()
		End Sub
		''' <summary>
		''' Instance event, so handlers must be attached to the particular object being deleted.
		''' </summary>
		Public Event Deleting(sender As Object)
		Public Sub Delete(Optional submit As Boolean = False)
			' Handlers run before the removal is queued, and they run even when submit is False or
			' a later submit fails.
			RaiseEvent Deleting(Me)
			Table.DeleteOnSubmit(Me)
			If submit = True Then Table.Context.SubmitChanges()
		End Sub
	End Class
	<Table(Name:="dramefen.dbo.InvTransLog")>
	Public Class InvTransLog
		''' <summary>
		''' The key spans all four columns, three of them nullable. Two log entries with identical
		''' values in all four are treated as the same entity.
		''' </summary>
		<Column(Name:="FK_TransactionID", Storage:="_FK_TransactionID", CanBeNull:=False, IsPrimaryKey:=True)> Public Property FK_TransactionID As Guid
		<Column(Name:="Operateur", Storage:="_Operateur", CanBeNull:=True, IsPrimaryKey:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Operateur As String
		<Column(Name:="Statut", Storage:="_Statut", CanBeNull:=True, IsPrimaryKey:=True)> Public Property Statut As Nullable(Of Integer)
		<Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=True, IsPrimaryKey:=True)> Public Property DateCreation As Nullable(Of Date)
		Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of InvTransLog)
			Get
				Return BrivorioDataContext.I.GetTable(Of InvTransLog)
			End Get
		End Property
		''' <summary>
		''' Same queuing rule as InvTransaction.Insert: without submit:=True the row waits for a
		''' later SubmitChanges.
		''' </summary>
		Public Sub Insert(Optional submit As Boolean = False)
			Table.InsertOnSubmit(Me)
			If submit = True Then Table.Context.SubmitChanges()
		End Sub
		Public Event Deleting(sender As Object)
		''' <summary>
		''' Raises Deleting first, then queues the removal, following the same order as
		''' InvTransaction.Delete.
		''' </summary>
		Public Sub Delete(Optional submit As Boolean = False)
			RaiseEvent Deleting(Me)
			Table.DeleteOnSubmit(Me)
			If submit = True Then Table.Context.SubmitChanges()
		End Sub
	End Class


End Namespace
