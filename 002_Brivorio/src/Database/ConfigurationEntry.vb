' Maps one row of the ConfigurationEntry table onto a LINQ to SQL entity: a string value
' identified by the pair of Key and Application. Lookups, inserts and deletes all go through the
' shared Table property, so they work on one data context. Insert and Delete only queue their
' change on that context unless submit is True.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports Brivorio.Extensions

Namespace Database
<Table(Name:="dramefen.dbo.ConfigurationEntry")> _
Public Class ConfigurationEntry
#Region "Columns"
	Private _Key As String
	Private _Application As String
	Private _Value As String

	''' <summary>
	''' Key and Application together form the composite primary key, so the same Key may occur once
	''' for each Application. Both must be non-null, and an empty string is kept as it is rather
	''' than turned into Nothing.
	''' </summary>
	<Column(Name:="Key", Storage:="_Key", IsPrimaryKey:=True, CanBeNull:=False)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property [Key]() As String
		Get
			Return _Key
		End Get
		Set(value As String)
			_Key = value
		End Set
	End Property
	<Column(Name:="Application", Storage:="_Application", IsPrimaryKey:=True, CanBeNull:=False)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property [Application]() As String
		Get
			Return _Application
		End Get
		Set(value As String)
			_Application = value
		End Set
	End Property
	<Column(Name:="Value", Storage:="_Value", CanBeNull:=False)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property [Value]() As String
		Get
			Return _Value
		End Get
		Set(value As String)
			_Value = value
		End Set
	End Property
#End Region

#Region "Methods"
#Region "Shared"
#Region "Table Reference"
	Public Shared ReadOnly Property Table() As Table(Of ConfigurationEntry)
		Get
			Return BrivorioDataContext.I.GetTable(Of ConfigurationEntry)()
		End Get
	End Property
#End Region

#Region "Primary Key"
	Public Shared Function GetByKeyAndApplication(ByVal Key As String, ByVal Application As String) As ConfigurationEntry
		' Both parts of the key must match, and FirstOrDefault yields Nothing when no row has that
		' pair.
		Return (From c In Table Where c.Key = Key AndAlso c.Application = Application).FirstOrDefault
	End Function

#End Region

#End Region

#Region "Instance"
#Region "CRUD"
	Public Sub Insert(Optional ByVal submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub
	Public Event Deleting(ByVal sender As Object)

	Public Sub Delete(Optional ByVal submit As Boolean = False)
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub
#End Region

#End Region
#End Region

End Class
End Namespace
