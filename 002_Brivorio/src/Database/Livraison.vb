' Maps one delivery row in dramefen.dbo.Livraison. The row is keyed by a Guid and linked by Guid
' to an order and to a delivery-service record, and it holds a status byte, tracking data, an
' estimated and an actual cost, and a carrier name. The constructor gives DateCreation a value SQL
' Server can store. The shared Table property on BrivorioDataContext.I serves GetByLivraisonID,
' Insert and Delete, and the last two write only when submit is True or when a later SubmitChanges
' runs.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Data.SqlTypes
Imports System.ComponentModel.DataAnnotations

Namespace Database
<System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.Livraison")> _
Public Class Livraison
	'BEGIN AUTO GENERATED CODE - DO NOT MODIFY
	Private _LivraisonID As Guid
	''' <summary>
	''' LivraisonID is not marked as database-generated, so the caller must assign it before Insert;
	''' a new instance otherwise carries Guid.Empty, and a second such insert would collide on the
	''' key.
	''' </summary>
	<Column(Name:="LivraisonID", Storage:="_LivraisonID", IsPrimaryKey:=True, CanBeNull:=False)> _
	Public Property LivraisonID() As Guid
		Get
			Return Me._LivraisonID
		End Get
		Set(value As Guid)
			Me._LivraisonID = value
		End Set
	End Property
	Private _FK_CommandeID As Guid
	''' <summary>
	''' Both foreign-key Guids are non-nullable and default to Guid.Empty when left unset.
	''' </summary>
	<Column(Name:="FK_CommandeID", Storage:="_FK_CommandeID", CanBeNull:=False)> _
	Public Property FK_CommandeID() As Guid
		Get
			Return Me._FK_CommandeID
		End Get
		Set(value As Guid)
			Me._FK_CommandeID = value
		End Set
	End Property
	Private _FK_CommandeWebServiceLivraisonID As Guid
	<Column(Name:="FK_CommandeWebServiceLivraisonID", Storage:="_FK_CommandeWebServiceLivraisonID", CanBeNull:=False)> _
	Public Property FK_CommandeWebServiceLivraisonID() As Guid
		Get
			Return Me._FK_CommandeWebServiceLivraisonID
		End Get
		Set(value As Guid)
			Me._FK_CommandeWebServiceLivraisonID = value
		End Set
	End Property
	Private _Statut As Byte
	''' <summary>
	''' Statut is a Byte, so stored values range from 0 to 255.
	''' </summary>
	<Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False)> _
	Public Property Statut() As Byte
		Get
			Return Me._Statut
		End Get
		Set(value As Byte)
			Me._Statut = value
		End Set
	End Property
	Private _ServiceLivraisonTransactionID As String
	<Column(Name:="ServiceLivraisonTransactionID", Storage:="_ServiceLivraisonTransactionID", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property ServiceLivraisonTransactionID() As String
		Get
			Return Me._ServiceLivraisonTransactionID
		End Get
		Set(value As String)
			Me._ServiceLivraisonTransactionID = value
		End Set
	End Property
	Private _NumeroDeSuivi As String
	<Column(Name:="NumeroDeSuivi", Storage:="_NumeroDeSuivi", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property NumeroDeSuivi() As String
		Get
			Return Me._NumeroDeSuivi
		End Get
		Set(value As String)
			Me._NumeroDeSuivi = value
		End Set
	End Property
	Private _SignatureRequise As Boolean
	<Column(Name:="SignatureRequise", Storage:="_SignatureRequise", CanBeNull:=False)> _
	Public Property SignatureRequise() As Boolean
		Get
			Return Me._SignatureRequise
		End Get
		Set(value As Boolean)
			Me._SignatureRequise = value
		End Set
	End Property
	Public Sub New()
		' A new Date defaults to 1 January 0001, below SqlDateTime.MinValue (1 January 1753),
		' which a SQL datetime column cannot store; starting at that minimum keeps an insert valid
		' even when the caller does not set a real creation date.
		DateCreation = CType(SqlDateTime.MinValue, Date)
	End Sub
	Private _DateCreation As Date
	<Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=False)> _
	Public Property DateCreation() As Date
		Get
			Return Me._DateCreation
		End Get
		Set(value As Date)
			Me._DateCreation = value
		End Set
	End Property
	Private _CommentaireDuLivreur As String
	<Column(Name:="CommentaireDuLivreur", Storage:="_CommentaireDuLivreur", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property CommentaireDuLivreur() As String
		Get
			Return Me._CommentaireDuLivreur
		End Get
		Set(value As String)
			Me._CommentaireDuLivreur = value
		End Set
	End Property
	Private _Photo As String
	<Column(Name:="Photo", Storage:="_Photo", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Photo() As String
		Get
			Return Me._Photo
		End Get
		Set(value As String)
			Me._Photo = value
		End Set
	End Property
	Private _CoutEstime As Decimal
	''' <summary>
	''' CoutEstime is required and starts at 0, while CoutReel below may stay Nothing, so code
	''' comparing the two must handle a missing actual cost.
	''' </summary>
	<Column(Name:="CoutEstime", Storage:="_CoutEstime", CanBeNull:=False)> _
	Public Property CoutEstime() As Decimal
		Get
			Return Me._CoutEstime
		End Get
		Set(value As Decimal)
			Me._CoutEstime = value
		End Set
	End Property
	Private _CoutReel As Nullable(Of Decimal)
	<Column(Name:="CoutReel", Storage:="_CoutReel", CanBeNull:=True)> _
	Public Property CoutReel() As Nullable(Of Decimal)
		Get
			Return Me._CoutReel
		End Get
		Set(value As Nullable(Of Decimal))
			Me._CoutReel = value
		End Set
	End Property
	Private _Transporteur As String
	<Column(Name:="Transporteur", Storage:="_Transporteur", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Transporteur() As String
		Get
			Return Me._Transporteur
		End Get
		Set(value As String)
			Me._Transporteur = value
		End Set
	End Property
	'END AUTO GENERATED CODE

	Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of Livraison)
		Get
			Return Brivorio.Database.BrivorioDataContext.I.GetTable(Of Livraison)()
		End Get
	End Property

	Public Shared Function GetByLivraisonID(LivraisonID As Guid) As Livraison
		' Gives Nothing when no delivery has this key; as the primary key it matches at most one
		' row.
		Return Table.FirstOrDefault(Function(l) l.LivraisonID = LivraisonID)
	End Function

	Public Sub Insert(Optional submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		' A False submit leaves the row pending in the shared context until any caller submits.
		If submit Then Table.Context.SubmitChanges()
	End Sub

	Public Event Deleting(ByVal sender As Object)

	Public Sub Delete(Optional submit As Boolean = False)
		' Deleting fires before DeleteOnSubmit, so a handler that throws leaves the delivery
		' unqueued.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub
End Class

End Namespace
