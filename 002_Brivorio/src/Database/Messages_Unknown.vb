' Maps rows of the Messages_Unknown table to objects through LINQ to SQL attributes and groups
' that table's data access on the class. The shared Table property and GetByMessageID both call
' GetTable on BrivorioDataContext.I. Insert and Delete only queue changes, which reach the
' database on SubmitChanges, either through submit:=True or a later submit.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Namespace Database
<global.System.Data.Linq.Mapping.TableAttribute(Name:="dramefen.dbo.Messages_Unknown")>  _
Public Class Messages_Unknown
	
	Private _MessageID As System.Guid
	
	Private _Label As String
	
	Private _DateReceived As Date
	
	Private _From As String
	
	Private _Data As System.Data.Linq.Binary
	
	Public Sub New()
		MyBase.New
		' SqlDateTime.MinValue is the lowest value a SQL Server datetime column accepts, and the
		' default Date lies below it, so without this an object submitted without setting
		' DateReceived would fail.
		DateReceived = CDate(System.Data.SqlTypes.SqlDateTime.MinValue)
	End Sub
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MessageID", Name:="MessageID", IsPrimaryKey:=true, CanBeNull:=false)>  _
	Public Property MessageID() As System.Guid
		Get
			Return Me._MessageID
		End Get
		Set
			Me._MessageID = value
		End Set
	End Property
	
	''' <summary>
	''' Storage makes LINQ to SQL write the private field directly when loading rows, bypassing this
	''' setter. The column is not nullable, so Label must be set before submitting.
	''' </summary>
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Label", Name:="Label", CanBeNull:=false),DisplayFormat(ConvertEmptyStringToNull:=False)>  _
	Public Property Label() As String
		Get
			Return Me._Label
		End Get
		Set
			Me._Label = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DateReceived", Name:="DateReceived", CanBeNull:=false)>  _
	Public Property DateReceived() As Date
		Get
			Return Me._DateReceived
		End Get
		Set
			Me._DateReceived = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_From", Name:="From",CanBeNull:=true),DisplayFormat(ConvertEmptyStringToNull:=False)>  _
	Public Property From() As String
		Get
			Return Me._From
		End Get
		Set
			Me._From = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Data", Name:="Data",CanBeNull:=true)>  _
	Public Property Data() As System.Data.Linq.Binary
		Get
			Return Me._Data
		End Get
		Set
			Me._Data = value
		End Set
	End Property
	
	Public Shared ReadOnly Property Table() As Global.System.Data.Linq.Table(Of Messages_Unknown)
		Get
			Return BrivorioDataContext.I.GetTable(Of Messages_Unknown)()
		End Get
	End Property
	
	Public Shared Function GetByMessageID(ByVal MessageID As System.Guid) As Messages_Unknown
		Return Table.FirstOrDefault(Function(m) m.MessageID = MessageID)
	End Function
	
	Public Sub Insert(Optional ByVal submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then
			Table.Context.SubmitChanges
		End If
	End Sub
	
	Public Event Deleting(ByVal sender As Object)
	
	Public Sub Delete(Optional ByVal submit As Boolean = False)
		' Handlers run synchronously before the delete is queued, so one that throws keeps it from
		' being queued. DeleteOnSubmit throws if this object is not attached to the table.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then
			Table.Context.SubmitChanges
		End If
	End Sub
	
End Class
End Namespace
