' Maps rows of the Mesure table to objects through LINQ to SQL attributes, with lookup, insert and
' delete helpers that all go through the shared Table property. That property calls GetTable on
' BrivorioDataContext.I. Insert and Delete queue changes, and those changes reach the database
' only when SubmitChanges runs.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Namespace Database
<global.System.Data.Linq.Mapping.TableAttribute(Name:="dramefen.dbo.Mesure")>  _
Public Class Mesure
	
	Private _MesureID As System.Guid
	
	Private _Visible As Boolean
	
	Private _Nom As String
	
	Private _ValeurEnGrammes As Double
	
	Private _IsPoids As Boolean
	
	Private _NomEn As String
	
	''' <summary>
	''' There are no date columns to seed here, so the Guid, Boolean and Double fields keep their
	''' type defaults until a caller sets them.
	''' </summary>
	Public Sub New()
		MyBase.New
	End Sub
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MesureID", Name:="MesureID", IsPrimaryKey:=true, CanBeNull:=false)>  _
	Public Property MesureID() As System.Guid
		Get
			Return Me._MesureID
		End Get
		Set
			Me._MesureID = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Visible", Name:="Visible", CanBeNull:=false)>  _
	Public Property Visible() As Boolean
		Get
			Return Me._Visible
		End Get
		Set
			Me._Visible = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Nom", Name:="Nom", CanBeNull:=false),DisplayFormat(ConvertEmptyStringToNull:=False)>  _
	Public Property Nom() As String
		Get
			Return Me._Nom
		End Get
		Set
			Me._Nom = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ValeurEnGrammes", Name:="ValeurEnGrammes", CanBeNull:=false)>  _
	Public Property ValeurEnGrammes() As Double
		Get
			Return Me._ValeurEnGrammes
		End Get
		Set
			Me._ValeurEnGrammes = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsPoids", Name:="IsPoids", CanBeNull:=false)>  _
	Public Property IsPoids() As Boolean
		Get
			Return Me._IsPoids
		End Get
		Set
			Me._IsPoids = value
		End Set
	End Property
	
	''' <summary>
	''' NomEn is the only nullable column of this class. DisplayFormat keeps an empty string from
	''' being turned into Nothing during data-annotation-aware binding.
	''' </summary>
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NomEn", Name:="NomEn",CanBeNull:=true),DisplayFormat(ConvertEmptyStringToNull:=False)>  _
	Public Property NomEn() As String
		Get
			Return Me._NomEn
		End Get
		Set
			Me._NomEn = value
		End Set
	End Property
	
	Public Shared ReadOnly Property Table() As Global.System.Data.Linq.Table(Of Mesure)
		Get
			Return BrivorioDataContext.I.GetTable(Of Mesure)()
		End Get
	End Property
	
	''' <summary>
	''' Returns Nothing when no row has this ID. The query runs against the database, so a Mesure
	''' queued by Insert but not yet submitted is not found.
	''' </summary>
	Public Shared Function GetByMesureID(ByVal MesureID As System.Guid) As Mesure
		Return Table.FirstOrDefault(Function(m) m.MesureID = MesureID)
	End Function
	
	Public Sub Insert(Optional ByVal submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then
			' SubmitChanges flushes every pending change on the table's context, not just this
			' object. It throws if the database rejects any of them, for example a duplicate
			' MesureID.
			Table.Context.SubmitChanges
		End If
	End Sub
	
	Public Event Deleting(ByVal sender As Object)
	
	Public Sub Delete(Optional ByVal submit As Boolean = False)
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then
			Table.Context.SubmitChanges
		End If
	End Sub
	
End Class
End Namespace
