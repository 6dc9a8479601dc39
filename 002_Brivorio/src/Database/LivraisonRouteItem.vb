' Maps the LivraisonRouteItem table through LINQ to SQL: an identity ID, a user foreign key, a
' byte Type and a text column. The shared Table property supplies every query and change from the
' context reached through BrivorioDataContext.I. Insert and Delete queue on that context and
' submit only when asked, which also writes any other pending changes.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database

<Table(Name:="dramefen.dbo.LivraisonRouteItem")> _
Public Class LivraisonRouteItem

#Region "Columns"

#Region "ID"

	''' <summary>
	''' Generated by the database, so it holds 0 until the row has been submitted.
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


#Region "FK_UtilisateurID"

	<Column(Storage:="_FK_UtilisateurID", Name:="FK_UtilisateurID", CanBeNull:=False)>
	Public Property FK_UtilisateurID As Integer
		Get
			FK_UtilisateurID = _FK_UtilisateurID
		End Get
		Set(Value As Integer)
			_FK_UtilisateurID = Value
		End Set
	End Property
	Private _FK_UtilisateurID As Integer


#End Region


#Region "Type"

	<Column(Storage:="_Type", Name:="Type", CanBeNull:=False)>
	Public Property Type As Byte
		Get
			Type = _Type
		End Get
		Set(Value As Byte)
			_Type = Value
		End Set
	End Property
	Private _Type As Byte


#End Region


#Region "String"

	''' <summary>
	''' The property is bracketed because String is a Visual Basic keyword. It maps a column that is
	''' also named String, which must not be null.
	''' </summary>
	<Column(Storage:="_String", Name:="String", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property [String] As String
		Get
			[String] = _String
		End Get
		Set(Value As String)
			_String = Value
		End Set
	End Property
	Private _String As String


#End Region


#End Region

#Region "Linked records"

#End Region

#Region "DB Access"

#Region "General"

	Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of LivraisonRouteItem)
		Get
			Table = BrivorioDataContext.I.GetTable(Of LivraisonRouteItem)
		End Get
	End Property

#End Region

#Region "GetBy Methods"

	Public Shared Function GetByID(ID As Integer) As LivraisonRouteItem
		' Returns Nothing if no row has this ID.
		Return Table.FirstOrDefault(Function(l As LivraisonRouteItem) l.ID = ID)
	End Function

#End Region

#Region "Insert"

	Public Sub Insert(Optional submit As Boolean = False)
		' Only when submit is True is the row written; otherwise it waits for a later
		' SubmitChanges.
		Table.InsertOnSubmit(Me)
		If submit = True Then
			Table.Context.SubmitChanges()
		End If
	End Sub

#End Region

#Region "Delete"

	Public Event Deleting(sender As Object)

	Public Sub Delete(Optional submit As Boolean = False)
		' Handlers see the item before the delete is queued.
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
