' Maps the dramefen.dbo.ListMessagesTPV table through LINQ to SQL: each row holds a French and an
' English message, keyed by Code. The shared Table property fetches the table from
' BrivorioDataContext.I every time it is read. GetByCode reads through it. Insert and Delete only
' queue a change on that context, and the change is written when submit is True or when a later
' SubmitChanges runs.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database
<System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.ListMessagesTPV")> _
Public Class ListMessagesTPV
	'BEGIN AUTO GENERATED CODE - DO NOT MODIFY
	Private _Code As String
	<Column(Name:="Code", Storage:="_Code", IsPrimaryKey:=True, CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Code() As String
		Get
			Return Me._Code
		End Get
		Set(value As String)
			Me._Code = value
		End Set
	End Property
	Private _MessageFr As String
	<Column(Name:="MessageFr", Storage:="_MessageFr", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property MessageFr() As String
		Get
			Return Me._MessageFr
		End Get
		Set(value As String)
			Me._MessageFr = value
		End Set
	End Property
	Private _MessageEn As String
	<Column(Name:="MessageEn", Storage:="_MessageEn", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property MessageEn() As String
		Get
			Return Me._MessageEn
		End Get
		Set(value As String)
			Me._MessageEn = value
		End Set
	End Property
	'END AUTO GENERATED CODE

	Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of ListMessagesTPV)
		Get
			Return Brivorio.Database.BrivorioDataContext.I.GetTable(Of ListMessagesTPV)()
		End Get
	End Property

	Public Shared Function GetByCode(Code As String) As ListMessagesTPV
		' Returns Nothing when no row has this Code; because Code is the mapped primary key, at
		' most one row can match.
		Return Table.FirstOrDefault(Function(l) l.Code = Code)
	End Function

	Public Sub Insert(Optional submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		' With submit left False, the insert stays pending in the shared context until any caller
		' submits it.
		If submit Then Table.Context.SubmitChanges()
	End Sub

	Public Event Deleting(ByVal sender As Object)

	Public Sub Delete(Optional submit As Boolean = False)
		' Handlers run before the delete is queued, so an exception thrown by a handler leaves the
		' row unqueued.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub
End Class

End Namespace
