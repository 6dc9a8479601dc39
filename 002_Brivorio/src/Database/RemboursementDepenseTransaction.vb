' Maps one row of the RemboursementDepenseTransaction table to an object through LINQ to SQL
' attributes, so the mapper reads and writes the private fields named by Storage rather than
' calling the property setters. The shared Table property gets the table from
' BrivorioDataContext.I on every access. The lookup, Insert and Delete all go through that
' property. Insert and Delete only queue work on the context unless submit is True, and then every
' change pending on that context is sent, not just this row's.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports Brivorio.Extensions
Imports Newtonsoft.Json
Imports System.Data.SqlTypes

Namespace Database
<Table([Name]:="dramefen.dbo.RemboursementDepenseTransaction")> _
Public Class RemboursementDepenseTransaction

	#Region " Properties "
	Private _TransactionID As Long
	''' <summary>
	''' The database assigns this key on insert, so a new object holds zero until SubmitChanges runs
	''' and writes the generated value back into _TransactionID.
	''' </summary>
	<Column([Name]:="TransactionID", Storage:="_TransactionID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)> _
	Public Property TransactionID() As Long
		Get
			Return Me._TransactionID
		End Get
		Set(ByVal value As Long)
			Me._TransactionID = value
		End Set
	End Property
	
		''' <summary>
		''' Starts at SqlDateTime.MinValue because the default Date lies below the range SQL
		''' Server's datetime accepts, and a row submitted with it would fail. Callers still need to
		''' assign the real creation time.
		''' </summary>
		Private _DateCreation As Date = SqlDateTime.MinValue
	<Column([Name]:="DateCreation", Storage:="_DateCreation", CanBeNull:=False)> _
	Public Property DateCreation() As Date
		Get
			Return Me._DateCreation
		End Get
		Set(ByVal value As Date)
			Me._DateCreation = value
		End Set
	End Property
	
	Private _Fournisseur As String
	''' <summary>
	''' ConvertEmptyStringToNull:=False keeps an empty input as an empty string for data-annotation
	''' consumers, which matters because the column is mapped as non-nullable.
	''' </summary>
	<Column([Name]:="Fournisseur", Storage:="_Fournisseur", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Fournisseur() As String
		Get
			Return Me._Fournisseur
		End Get
		Set(ByVal value As String)
			Me._Fournisseur = value
		End Set
	End Property
	
	Private _FK_CompteDepense As Long
	<Column([Name]:="FK_CompteDepense", Storage:="_FK_CompteDepense", CanBeNull:=False)> _
	Public Property FK_CompteDepense() As Long
		Get
			Return Me._FK_CompteDepense
		End Get
		Set(ByVal value As Long)
			Me._FK_CompteDepense = value
		End Set
	End Property
	
	Private _Montant As Decimal
	<Column([Name]:="Montant", Storage:="_Montant", CanBeNull:=False)> _
	Public Property Montant() As Decimal
		Get
			Return Me._Montant
		End Get
		Set(ByVal value As Decimal)
			Me._Montant = value
		End Set
	End Property
	
	Private _TPS As Decimal
	<Column([Name]:="TPS", Storage:="_TPS", CanBeNull:=False)> _
	Public Property TPS() As Decimal
		Get
			Return Me._TPS
		End Get
		Set(ByVal value As Decimal)
			Me._TPS = value
		End Set
	End Property
	
	Private _TVQ As Decimal
	<Column([Name]:="TVQ", Storage:="_TVQ", CanBeNull:=False)> _
	Public Property TVQ() As Decimal
		Get
			Return Me._TVQ
		End Get
		Set(ByVal value As Decimal)
			Me._TVQ = value
		End Set
	End Property
	
	''' <summary>
	''' The total is stored as given. Nothing in this class derives Total from Montant, TPS and TVQ,
	''' so callers must keep them consistent.
	''' </summary>
	Private _Total As Decimal
	<Column([Name]:="Total", Storage:="_Total", CanBeNull:=False)> _
	Public Property Total() As Decimal
		Get
			Return Me._Total
		End Get
		Set(ByVal value As Decimal)
			Me._Total = value
		End Set
	End Property
	
	Private _Statut As Integer
	<Column([Name]:="Statut", Storage:="_Statut", CanBeNull:=False)> _
	Public Property Statut() As Integer
		Get
			Return Me._Statut
		End Get
		Set(ByVal value As Integer)
			Me._Statut = value
		End Set
	End Property
	
	Private _Commentaire As String
	<Column([Name]:="Commentaire", Storage:="_Commentaire", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Commentaire() As String
		Get
			Return Me._Commentaire
		End Get
		Set(ByVal value As String)
			Me._Commentaire = value
		End Set
	End Property
	
	Private _FK_MembreID As System.Guid
	<Column([Name]:="FK_MembreID", Storage:="_FK_MembreID", CanBeNull:=False)> _
	Public Property FK_MembreID() As System.Guid
		Get
			Return Me._FK_MembreID
		End Get
		Set(ByVal value As System.Guid)
			Me._FK_MembreID = value
		End Set
	End Property
	
	Private _FK_SuccursaleID As System.Guid
	<Column([Name]:="FK_SuccursaleID", Storage:="_FK_SuccursaleID", CanBeNull:=False)> _
	Public Property FK_SuccursaleID() As System.Guid
		Get
			Return Me._FK_SuccursaleID
		End Get
		Set(ByVal value As System.Guid)
			Me._FK_SuccursaleID = value
		End Set
	End Property
	
	Private _TransSurLaCaisseID As String
	<Column([Name]:="TransSurLaCaisseID", Storage:="_TransSurLaCaisseID", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property TransSurLaCaisseID() As String
		Get
			Return Me._TransSurLaCaisseID
		End Get
		Set(ByVal value As String)
			Me._TransSurLaCaisseID = value
		End Set
	End Property
	
	Private _Numero As String
	<Column([Name]:="Numero", Storage:="_Numero", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Numero() As String
		Get
			Return Me._Numero
		End Get
		Set(ByVal value As String)
			Me._Numero = value
		End Set
	End Property
	
	#End Region

	#Region " Custom Queries "
	''' <summary>
	''' Each read calls GetTable again on the context from BrivorioDataContext.I. Queries built on
	''' it run against that context and its change tracking.
	''' </summary>
	Public Shared ReadOnly Property Table() As Table(Of RemboursementDepenseTransaction)
		Get
			Return BrivorioDataContext.I.GetTable(of RemboursementDepenseTransaction)
		End Get
	End Property

	''' <summary>
	''' FirstOrDefault becomes a single-row query on the primary key, so the result is the one
	''' matching row, or Nothing when no transaction has that ID.
	''' </summary>
	Public Shared Function GetByTransactionID(ByVal TransactionID As Long) As RemboursementDepenseTransaction
		Return Table.FirstOrDefault(Function(r) r.TransactionID = TransactionID)
	End Function
	#End Region

	#Region " Generic Table Data Management Methods "
	''' <summary>
	''' Queues the row for insertion. With submit left False, it stays pending until a later
	''' SubmitChanges on the same context.
	''' </summary>
	Public Sub Insert(Optional submit As Boolean = false)
		Table.InsertOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End sub

	''' <summary>
	''' Raised by Delete before the row is queued, with the entity as sender. Handlers have no way
	''' to cancel the delete.
	''' </summary>
	Public Shadows Event Deleting(ByVal sender As Object)

	''' <summary>
	''' Because Deleting fires first, handlers run even if DeleteOnSubmit then throws, as LINQ to
	''' SQL does for an entity the context is not tracking.
	''' </summary>
	Public Shadows Sub Delete(Optional submit As Boolean = false) 
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub
	#End Region
End Class
End Namespace
