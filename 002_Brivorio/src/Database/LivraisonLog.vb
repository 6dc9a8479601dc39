' Maps the LivraisonLog table through LINQ to SQL, where every column is part of the primary key,
' so each row is identified only by all four values together. The constructor gives DateCreation a
' value SQL Server can store. Insert and Delete queue work on the table from BrivorioDataContext.I
' and submit it only when asked.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Data.SqlTypes

Namespace Database

<Table(Name:="dramefen.dbo.LivraisonLog")> _
Public Class LivraisonLog

	Public Sub New()
		' DateTime's default value lies below the range of SQL Server datetime, so a log submitted
		' with DateCreation unset would fail. Starting at SqlDateTime.MinValue keeps an unset date
		' storable.
		DateCreation = CType(SqlDateTime.MinValue, System.DateTime)
	End Sub

#Region "Columns"

#Region "FK_LivraisonID"

	''' <summary>
	''' FK_LivraisonID, Statut, Operateur and DateCreation form the key together. Two logs that
	''' differ only in DateCreation are separate rows, and a delete matches on all four.
	''' </summary>
	<Column(Storage:="_FK_LivraisonID", Name:="FK_LivraisonID", CanBeNull:=False, IsPrimaryKey:=True)>
	Public Property FK_LivraisonID As System.Guid
		Get
			FK_LivraisonID = _FK_LivraisonID
		End Get
		Set(Value As System.Guid)
			_FK_LivraisonID = Value
		End Set
	End Property
	Private _FK_LivraisonID As System.Guid


#End Region


#Region "Statut"

	<Column(Storage:="_Statut", Name:="Statut", CanBeNull:=False, IsPrimaryKey:=True)>
	Public Property Statut As Byte
		Get
			Statut = _Statut
		End Get
		Set(Value As Byte)
			_Statut = Value
		End Set
	End Property
	Private _Statut As Byte


#End Region


#Region "Operateur"

	''' <summary>
	''' Operateur is part of the key and non-null, so an empty string, not Nothing, is the only
	''' blank value it can hold.
	''' </summary>
	<Column(Storage:="_Operateur", Name:="Operateur", CanBeNull:=False, IsPrimaryKey:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Operateur As String
		Get
			Operateur = _Operateur
		End Get
		Set(Value As String)
			_Operateur = Value
		End Set
	End Property
	Private _Operateur As String


#End Region


#Region "DateCreation"

	<Column(Storage:="_DateCreation", Name:="DateCreation", CanBeNull:=False, IsPrimaryKey:=True)>
	Public Property DateCreation As System.DateTime
		Get
			DateCreation = _DateCreation
		End Get
		Set(Value As System.DateTime)
			_DateCreation = Value
		End Set
	End Property
	Private _DateCreation As System.DateTime


#End Region


#End Region

#Region "Linked records"

#End Region

#Region "DB Access"

#Region "General"

	Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of LivraisonLog)
		Get
			Table = BrivorioDataContext.I.GetTable(Of LivraisonLog)
		End Get
	End Property

#End Region

#Region "GetBy Methods"

#End Region

#Region "Insert"

	Public Sub Insert(Optional submit As Boolean = False)
		' Queued only; SubmitChanges runs here only when submit is True.
		Table.InsertOnSubmit(Me)
		If submit = True Then
			Table.Context.SubmitChanges()
		End If
	End Sub

#End Region

#Region "Delete"

	Public Event Deleting(sender As Object)

	Public Sub Delete(Optional submit As Boolean = False)
		' Handlers get this instance before the delete is queued.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit = True Then
			Table.Context.SubmitChanges()
		End If
	End Sub

#End Region

#End Region


End Class

End Namespace
