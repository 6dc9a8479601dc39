' Maps rows of the dramefen.dbo.Journalisation table through LINQ to SQL, with Time as the only
' key column beside four nullable string columns. Like the other table classes, it reaches the
' table through BrivorioDataContext.I, reads by key with GetByTime, and only queues Insert and
' Delete unless submit is True.
Imports System.Data.Linq.Mapping, System.ComponentModel.DataAnnotations, System.ComponentModel, System.Linq.Expressions

Namespace Database
<Table(Name:="dramefen.dbo.Journalisation")> _
Partial Public Class Journalisation


	''' <summary>
	''' Starts at SqlDateTime.MinValue rather than Date.MinValue, because Date.MinValue lies outside
	''' the range of the SQL datetime type. A row inserted without setting Time gets this minimum
	''' value.
	''' </summary>
	Private _Time As Date = SqlTypes.SqlDateTime.MinValue

	Private _Type As String

	Private _Communication As String

	Private _IP As String

	Private _Port As String


	<Column(Name:="Time", Storage:="_Time", CanBeNull:=False, IsPrimaryKey:=True)> _
	Public Property Time As Date
		Get
			Return Me._Time
		End Get
		Set(ByVal value As Date)
			Me._Time = value
		End Set
	End Property

	<Column(Name:="Type", Storage:="_Type", CanBeNull:=True)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Type As String
		Get
			Return Me._Type
		End Get
		Set(ByVal value As String)
			Me._Type = value
		End Set
	End Property

	<Column(Name:="Communication", Storage:="_Communication", CanBeNull:=True)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Communication As String
		Get
			Return Me._Communication
		End Get
		Set(ByVal value As String)
			Me._Communication = value
		End Set
	End Property

	<Column(Name:="IP", Storage:="_IP", CanBeNull:=True)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property IP As String
		Get
			Return Me._IP
		End Get
		Set(ByVal value As String)
			Me._IP = value
		End Set
	End Property

	<Column(Name:="Port", Storage:="_Port", CanBeNull:=True)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Port As String
		Get
			Return Me._Port
		End Get
		Set(ByVal value As String)
			Me._Port = value
		End Set
	End Property


	Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of Journalisation)
		Get
			Return BrivorioDataContext.I.GetTable(Of Journalisation)
		End Get
	End Property

	Public Shared Function GetByTime(Time As Date) As Journalisation
		' Compares the key for exact equality, so a Date that differs even slightly from the
		' stored value matches nothing and the call returns Nothing.
		Return (From j As Journalisation In Table Where j.Time = Time).FirstOrDefault
	End Function


	Public Sub Insert(Optional submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

	Public Event Deleting(sender As Object)
	Public Sub Delete(Optional submit As Boolean = False)
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

End Class
End Namespace
