' Maps rows of the LivraisonBouton table to objects through LINQ to SQL attributes, and adds
' shared and instance helpers that read and write them through the table taken from
' BrivorioDataContext.I. Every lookup goes through the shared Table property. Insert and Delete
' only queue a change on that context unless submit is True, in which case SubmitChanges writes
' every pending change on the context at once, not just this row.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database

<Table(Name:="dramefen.dbo.LivraisonBouton")> _
Public Class LivraisonBouton

#Region "Columns"

#Region "ID"

	''' <summary>
	''' ID is filled by the database: before a submit it holds 0, and LINQ to SQL reads the
	''' generated value back into _ID after the insert succeeds.
	''' </summary>
	<Column(Storage:="_ID", Name:="ID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)>
	Public Property ID As Integer
		Get
			ID = _ID
		End Get
		Set(Value As Integer)
			_ID = Value
		End Set
	End Property
	Private _ID As Integer


#End Region


#Region "Ordre"

	<Column(Storage:="_Ordre", Name:="Ordre", CanBeNull:=False)>
	Public Property Ordre As Integer
		Get
			Ordre = _Ordre
		End Get
		Set(Value As Integer)
			_Ordre = Value
		End Set
	End Property
	Private _Ordre As Integer


#End Region


#Region "Nom"

	''' <summary>
	''' ConvertEmptyStringToNull False keeps an empty Nom as an empty string in annotation-aware
	''' binding, which matches the non-null column.
	''' </summary>
	<Column(Storage:="_Nom", Name:="Nom", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Nom As String
		Get
			Nom = _Nom
		End Get
		Set(Value As String)
			_Nom = Value
		End Set
	End Property
	Private _Nom As String


#End Region


#Region "FK_ProduitID"

	<Column(Storage:="_FK_ProduitID", Name:="FK_ProduitID", CanBeNull:=False)>
	Public Property FK_ProduitID As System.Guid
		Get
			FK_ProduitID = _FK_ProduitID
		End Get
		Set(Value As System.Guid)
			_FK_ProduitID = Value
		End Set
	End Property
	Private _FK_ProduitID As System.Guid


#End Region


#Region "Mode"

	<Column(Storage:="_Mode", Name:="Mode", CanBeNull:=False)>
	Public Property Mode As Byte
		Get
			Mode = _Mode
		End Get
		Set(Value As Byte)
			_Mode = Value
		End Set
	End Property
	Private _Mode As Byte


#End Region


#End Region

#Region "Linked records"

#End Region

#Region "DB Access"

#Region "General"

	Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of LivraisonBouton)
		Get
			Table = BrivorioDataContext.I.GetTable(Of LivraisonBouton)
		End Get
	End Property

#End Region

#Region "GetBy Methods"

	Public Shared Function GetByID(ID As Integer) As LivraisonBouton
		' Returns Nothing when no row has this ID.
		Return Table.FirstOrDefault(Function(l As LivraisonBouton) l.ID = ID)
	End Function

#End Region

#Region "Insert"

	Public Sub Insert(Optional submit As Boolean = False)
		' Without submit the row stays queued until a later SubmitChanges on the same context.
		Table.InsertOnSubmit(Me)
		If submit = True Then
			Table.Context.SubmitChanges()
		End If
	End Sub

#End Region

#Region "Delete"

	Public Event Deleting(sender As Object)

	Public Sub Delete(Optional submit As Boolean = False)
		' Handlers run before the delete is queued, so they still see the row intact; the event is
		' per instance, so only handlers attached to this object are told.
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
