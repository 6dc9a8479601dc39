' Maps rows of the RecetteType lookup table, each a type name with a hex colour, through the
' shared LINQ to SQL context, with a key lookup and queued insert and delete.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq

Namespace Database
<Table(Name:="dramefen.dbo.RecetteType")>
Public Class RecetteType

	Sub New()
	End Sub

	#Region "Columns"

	''' <summary>
	''' The database fills in this key, so a new row holds 0 here until SubmitChanges writes it and
	''' reads the generated value back.
	''' </summary>
	<Column(Name:="IdColumn", Storage:="_IdColumn", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)>
	Public Property IdColumn As Integer

	<Column(Name:="Type", Storage:="_Type", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Type As String

	<Column(Name:="HexColour", Storage:="_HexColour", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property HexColour As String

	#End Region

	#Region "Static Methods"

	Public Shared ReadOnly Property Table() As Table(Of RecetteType)
		Get
			Return BrivorioDataContext.I.GetTable(Of RecetteType)()
		End Get
	End Property

	Public Shared Function GetByIdColumn(ByVal IdColumn As Integer) As RecetteType
		Return (From r In Table
		Where r.IdColumn = IdColumn).FirstOrDefault()
	End Function

	#End Region

	#Region "Instance Methods"

	Public Sub Insert(Optional ByVal submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then
			Table.Context.SubmitChanges()
		End If
	End Sub

	Event Deleting(sender As Object)

	''' <summary>
	''' Deleting fires before the row is queued, so handlers still see it attached. With submit
	''' False, nothing reaches the database until a later SubmitChanges.
	''' </summary>
	Public Sub Delete(Optional ByVal submit As Boolean = False)
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then
			Table.Context.SubmitChanges()
		End If
	End Sub

	#End Region

End Class
End Namespace
