' Maps a row of the Departement table onto a LINQ to SQL entity keyed by a Guid, with a name, an
' optional description and a status byte. The shared Table property is the single route to the
' context. The lookup uses it, and so do Insert and Delete, which queue their change and submit it
' only when their flag is True.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database
<Table(Name:="dramefen.dbo.Departement")> _
Public Class Departement
#Region "Columns"
	Private _DepartementID As Guid
	Private _Nom As String
	Private _Description As String
	Private _Statut As Byte

	''' <summary>
	''' The key has no IsDbGenerated flag, so callers assign DepartementID before calling Insert.
	''' </summary>
	<Column(Name:="DepartementID", Storage:="_DepartementID", IsPrimaryKey:=True, CanBeNull:=False)> _
	Public Property DepartementID() As Guid
		Get
			Return _DepartementID
		End Get
		Set(value As Guid)
			_DepartementID = value
		End Set
	End Property
	<Column(Name:="Nom", Storage:="_Nom", CanBeNull:=False)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Nom() As String
		Get
			Return _Nom
		End Get
		Set(value As String)
			_Nom = value
		End Set
	End Property
	<Column(Name:="Description", Storage:="_Description", CanBeNull:=True)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Description() As String
		Get
			Return _Description
		End Get
		Set(value As String)
			_Description = value
		End Set
	End Property
	''' <summary>
	''' Statut is stored as a Byte, so its values run from 0 to 255.
	''' </summary>
	<Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False)> _
	Public Property Statut() As Byte
		Get
			Return _Statut
		End Get
		Set(value As Byte)
			_Statut = value
		End Set
	End Property
#End Region

#Region "Methods"
#Region "Shared"
#Region "Table Reference"
	Public Shared ReadOnly Property Table() As Table(Of Departement)
		Get
			Return BrivorioDataContext.I.GetTable(Of Departement)()
		End Get
	End Property
#End Region

#Region "Primary Key"
	Public Shared Function GetByDepartementID(ByVal DepartementID As Guid) As Departement
		Return (From d In Table Where d.DepartementID = DepartementID).FirstOrDefault
	End Function

#End Region

#End Region

#Region "Instance"
#Region "CRUD"
	Public Sub Insert(Optional ByVal submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		' SubmitChanges writes every change pending on the context, not only this insert. With
		' submit False the row stays queued until a later submit on the same context.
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
