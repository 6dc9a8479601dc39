' Maps the LivraisonCustomAddress table, an identity ID plus one non-null text column, through
' LINQ to SQL attributes. Lookups and changes go through the table taken from
' BrivorioDataContext.I. Insert and Delete queue work on that context and write it only when
' submit is True.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database

<Table(Name:="dramefen.dbo.LivraisonCustomAddress")> _
Public Class LivraisonCustomAddress

#Region "Columns"

#Region "ID"

	''' <summary>
	''' The database generates ID, so it is 0 until the insert has been submitted and the value read
	''' back.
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


#Region "AddressLine"

	<Column(Storage:="_AddressLine", Name:="AddressLine", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property AddressLine As String
		Get
			AddressLine = _AddressLine
		End Get
		Set(Value As String)
			_AddressLine = Value
		End Set
	End Property
	Private _AddressLine As String


#End Region


#End Region

#Region "Linked records"

#End Region

#Region "DB Access"

#Region "General"

	Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of LivraisonCustomAddress)
		Get
			Table = BrivorioDataContext.I.GetTable(Of LivraisonCustomAddress)
		End Get
	End Property

#End Region

#Region "GetBy Methods"

	Public Shared Function GetByID(ID As Integer) As LivraisonCustomAddress
		Return Table.FirstOrDefault(Function(l As LivraisonCustomAddress) l.ID = ID)
	End Function

	Public Shared Function GetByAddressLine(AddressLine As String) As LivraisonCustomAddress
		' AddressLine is not a key, so several rows may share it. This returns the first one the
		' query yields, with no ordering to fix which one, or Nothing if none match.
		Return Table.FirstOrDefault(Function(l As LivraisonCustomAddress) l.AddressLine = AddressLine)
	End Function

#End Region

#Region "Insert"

	Public Sub Insert(Optional submit As Boolean = False)
		' With submit False the insert waits for the next SubmitChanges on this context.
		Table.InsertOnSubmit(Me)
		If submit = True Then
			Table.Context.SubmitChanges()
		End If
	End Sub

#End Region

#Region "Delete"

	Public Event Deleting(sender As Object)

	Public Sub Delete(Optional submit As Boolean = False)
		' Deleting is raised before the row is queued for removal.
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
