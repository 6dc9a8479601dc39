' Maps one row of the dramefen.dbo.ItemTransaction table to an object through LINQ to SQL
' attributes, with each property reading and writing the private field named in its Column Storage
' setting. The shared Table property fetches the table from BrivorioDataContext.I. The key lookup,
' Insert and Delete all go through that property, so they share whatever change tracking that
' context holds. Insert and Delete only queue work unless submit is True; then SubmitChanges sends
' every pending change on the context, not just this row.
Imports System.Data.Linq.Mapping, System.ComponentModel.DataAnnotations, System.ComponentModel, System.Linq.Expressions

Namespace Database
<Table(Name:="dramefen.dbo.ItemTransaction")> _
Partial Public Class ItemTransaction

	Private _ItemTransactionID As Guid

	Private _FK_TransactionID As Guid

	''' <summary>
	''' Product, measure and mix-match links are nullable Guids, so a line can be stored with no
	''' such reference. NumeroProduit and NomProduit are columns on this row itself, so they can be
	''' read without loading any product.
	''' </summary>
	Private _FK_ProduitID As System.Nullable(Of Guid)

	Private _FK_MesureID As System.Nullable(Of Guid)

	Private _NumeroProduit As String

	Private _NomProduit As String

	Private _AuPoids As Boolean

	Private _TpsApplicable As Boolean

	Private _TvqApplicable As Boolean

	Private _PrixUnitaire As Double

	Private _PointsUnitaire As Double

	Private _Quantite As Double

	Private _PdsMan As Boolean

	Private _Ordre As Short

	Private _Rabais As Double

	Private _isCaisse As Boolean

	Private _RabaisPaquet As Double

	Private _FK_MixMatchID As System.Nullable(Of Guid)

	Private _Tare As Double


	''' <summary>
	''' LINQ to SQL uses this primary key to match the object to its row for updates and deletes. It
	''' is not marked IsDbGenerated, so a value must be set before Insert.
	''' </summary>
	<Column(Name:="ItemTransactionID", Storage:="_ItemTransactionID", CanBeNull:=False, IsPrimaryKey:=True)> _
	Public Property ItemTransactionID As Guid
		Get
			Return Me._ItemTransactionID
		End Get
		Set(ByVal value As Guid)
			Me._ItemTransactionID = value
		End Set
	End Property

	<Column(Name:="FK_TransactionID", Storage:="_FK_TransactionID", CanBeNull:=False)> _
	Public Property FK_TransactionID As Guid
		Get
			Return Me._FK_TransactionID
		End Get
		Set(ByVal value As Guid)
			Me._FK_TransactionID = value
		End Set
	End Property

	<Column(Name:="FK_ProduitID", Storage:="_FK_ProduitID", CanBeNull:=True)> _
	Public Property FK_ProduitID As System.Nullable(Of Guid)
		Get
			Return Me._FK_ProduitID
		End Get
		Set(ByVal value As System.Nullable(Of Guid))
			Me._FK_ProduitID = value
		End Set
	End Property

	<Column(Name:="FK_MesureID", Storage:="_FK_MesureID", CanBeNull:=True)> _
	Public Property FK_MesureID As System.Nullable(Of Guid)
		Get
			Return Me._FK_MesureID
		End Get
		Set(ByVal value As System.Nullable(Of Guid))
			Me._FK_MesureID = value
		End Set
	End Property

	''' <summary>
	''' ConvertEmptyStringToNull:=False makes annotation-aware binders keep an empty string as empty
	''' instead of turning it into Nothing.
	''' </summary>
	<Column(Name:="NumeroProduit", Storage:="_NumeroProduit", CanBeNull:=True)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property NumeroProduit As String
		Get
			Return Me._NumeroProduit
		End Get
		Set(ByVal value As String)
			Me._NumeroProduit = value
		End Set
	End Property

	<Column(Name:="NomProduit", Storage:="_NomProduit", CanBeNull:=False)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property NomProduit As String
		Get
			Return Me._NomProduit
		End Get
		Set(ByVal value As String)
			Me._NomProduit = value
		End Set
	End Property

	<Column(Name:="AuPoids", Storage:="_AuPoids", CanBeNull:=False)> _
	Public Property AuPoids As Boolean
		Get
			Return Me._AuPoids
		End Get
		Set(ByVal value As Boolean)
			Me._AuPoids = value
		End Set
	End Property

	<Column(Name:="TpsApplicable", Storage:="_TpsApplicable", CanBeNull:=False)> _
	Public Property TpsApplicable As Boolean
		Get
			Return Me._TpsApplicable
		End Get
		Set(ByVal value As Boolean)
			Me._TpsApplicable = value
		End Set
	End Property

	<Column(Name:="TvqApplicable", Storage:="_TvqApplicable", CanBeNull:=False)> _
	Public Property TvqApplicable As Boolean
		Get
			Return Me._TvqApplicable
		End Get
		Set(ByVal value As Boolean)
			Me._TvqApplicable = value
		End Set
	End Property

	<Column(Name:="PrixUnitaire", Storage:="_PrixUnitaire", CanBeNull:=False)> _
	Public Property PrixUnitaire As Double
		Get
			Return Me._PrixUnitaire
		End Get
		Set(ByVal value As Double)
			Me._PrixUnitaire = value
		End Set
	End Property

	<Column(Name:="PointsUnitaire", Storage:="_PointsUnitaire", CanBeNull:=False)> _
	Public Property PointsUnitaire As Double
		Get
			Return Me._PointsUnitaire
		End Get
		Set(ByVal value As Double)
			Me._PointsUnitaire = value
		End Set
	End Property

	<Column(Name:="Quantite", Storage:="_Quantite", CanBeNull:=False)> _
	Public Property Quantite As Double
		Get
			Return Me._Quantite
		End Get
		Set(ByVal value As Double)
			Me._Quantite = value
		End Set
	End Property

	<Column(Name:="PdsMan", Storage:="_PdsMan", CanBeNull:=False)> _
	Public Property PdsMan As Boolean
		Get
			Return Me._PdsMan
		End Get
		Set(ByVal value As Boolean)
			Me._PdsMan = value
		End Set
	End Property

	<Column(Name:="Ordre", Storage:="_Ordre", CanBeNull:=False)> _
	Public Property Ordre As Short
		Get
			Return Me._Ordre
		End Get
		Set(ByVal value As Short)
			Me._Ordre = value
		End Set
	End Property

	<Column(Name:="Rabais", Storage:="_Rabais", CanBeNull:=False)> _
	Public Property Rabais As Double
		Get
			Return Me._Rabais
		End Get
		Set(ByVal value As Double)
			Me._Rabais = value
		End Set
	End Property

	<Column(Name:="isCaisse", Storage:="_isCaisse", CanBeNull:=False)> _
	Public Property isCaisse As Boolean
		Get
			Return Me._isCaisse
		End Get
		Set(ByVal value As Boolean)
			Me._isCaisse = value
		End Set
	End Property

	<Column(Name:="RabaisPaquet", Storage:="_RabaisPaquet", CanBeNull:=False)> _
	Public Property RabaisPaquet As Double
		Get
			Return Me._RabaisPaquet
		End Get
		Set(ByVal value As Double)
			Me._RabaisPaquet = value
		End Set
	End Property

	<Column(Name:="FK_MixMatchID", Storage:="_FK_MixMatchID", CanBeNull:=True)> _
	Public Property FK_MixMatchID As System.Nullable(Of Guid)
		Get
			Return Me._FK_MixMatchID
		End Get
		Set(ByVal value As System.Nullable(Of Guid))
			Me._FK_MixMatchID = value
		End Set
	End Property

	<Column(Name:="Tare", Storage:="_Tare", CanBeNull:=False)> _
	Public Property Tare As Double
		Get
			Return Me._Tare
		End Get
		Set(ByVal value As Double)
			Me._Tare = value
		End Set
	End Property


	''' <summary>
	''' Calls GetTable on BrivorioDataContext.I on every access instead of caching it. The
	''' Table.Context used by Insert and Delete is the context this table came from.
	''' </summary>
	Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of ItemTransaction)
		Get
			Return BrivorioDataContext.I.GetTable(Of ItemTransaction)
		End Get
	End Property

	''' <summary>
	''' Runs as a SQL query on the key column. FirstOrDefault returns Nothing when no row matches,
	''' and because ItemTransactionID is the primary key, at most one row can match.
	''' </summary>
	Public Shared Function GetByItemTransactionID(ItemTransactionID As Guid) As ItemTransaction
		Return (From i As ItemTransaction In Table Where i.ItemTransactionID = ItemTransactionID).FirstOrDefault
	End Function


	''' <summary>
	''' With submit False, the row is only queued and reaches the database at the next SubmitChanges
	''' on that context. With True, SubmitChanges also flushes every other pending insert, update or
	''' delete on the context, and any exception it throws reaches the caller.
	''' </summary>
	Public Sub Insert(Optional submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

	''' <summary>
	''' Raised by Delete with this object as sender, before the row is queued for deletion, so
	''' handlers still see it attached to the table.
	''' </summary>
	Public Event Deleting(sender As Object)
	Public Sub Delete(Optional submit As Boolean = False)
		' Handlers run first, so an exception thrown by one stops Delete before DeleteOnSubmit and
		' leaves nothing queued.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

End Class
End Namespace
