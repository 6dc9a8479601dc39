' Maps one step of a recipe onto a LINQ to SQL entity: a row of the EtapeRecette table, keyed by a
' Guid and tied to a recipe through FK_RecetteID. Reads, inserts and deletes go through the shared
' Table property. GetIngredients builds a query over the ItemRecette rows that point back to this
' step. Insert and Delete queue their change on the context and write it only when submit is True,
' and Delete first raises Deleting so listeners act while the row is still attached.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq.Mapping
Imports Brivorio.Extensions

Namespace Database
<Table(Name:="dramefen.dbo.EtapeRecette")> _
Public Class EtapeRecette
#Region "Columns"
	Private _EtapeRecetteID As Guid
	Private _FK_RecetteID As Guid
	''' <summary>
	''' FK_PhotoID and TempsEtape are nullable, so a step may have no photo and no time. TempsEtape
	''' is an Int16, so it holds at most 32767.
	''' </summary>
	Private _FK_PhotoID As Guid?
	Private _Numero As Byte
	Private _Instructions As String
	Private _PortionEtape As Byte
	Private _TempsEtape As Int16?
	Private _Actif As Boolean
	Private _Impression As Boolean
	Private _NomEtape As String
	Private _ImagePrincipale As Boolean

	<Column(Name:="EtapeRecetteID", Storage:="_EtapeRecetteID", IsPrimaryKey:=True, CanBeNull:=False)> _
	Public Property EtapeRecetteID() As Guid
		Get
			Return _EtapeRecetteID
		End Get
		Set(value As Guid)
			_EtapeRecetteID = value
		End Set
	End Property
	<Column(Name:="FK_RecetteID", Storage:="_FK_RecetteID", CanBeNull:=False)> _
	Public Property FK_RecetteID() As Guid
		Get
			Return _FK_RecetteID
		End Get
		Set(value As Guid)
			_FK_RecetteID = value
		End Set
	End Property
	<Column(Name:="FK_PhotoID", Storage:="_FK_PhotoID", CanBeNull:=True)> _
	Public Property FK_PhotoID() As Guid?
		Get
			Return _FK_PhotoID
		End Get
		Set(value As Guid?)
			_FK_PhotoID = value
		End Set
	End Property
	''' <summary>
	''' Numero is a Byte, so step numbers range from 0 to 255.
	''' </summary>
	<Column(Name:="Numero", Storage:="_Numero", CanBeNull:=False)> _
	Public Property Numero() As Byte
		Get
			Return _Numero
		End Get
		Set(value As Byte)
			_Numero = value
		End Set
	End Property
	''' <summary>
	''' The column allows NULL, while DisplayFormat keeps empty input as an empty string, so the
	''' table can hold both NULL and empty instructions. The same holds for NomEtape.
	''' </summary>
	<Column(Name:="Instructions", Storage:="_Instructions", CanBeNull:=True)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Instructions() As String
		Get
			Return _Instructions
		End Get
		Set(value As String)
			_Instructions = value
		End Set
	End Property
	<Column(Name:="PortionEtape", Storage:="_PortionEtape", CanBeNull:=False)> _
	Public Property PortionEtape() As Byte
		Get
			Return _PortionEtape
		End Get
		Set(value As Byte)
			_PortionEtape = value
		End Set
	End Property
	<Column(Name:="TempsEtape", Storage:="_TempsEtape", CanBeNull:=True)> _
	Public Property TempsEtape() As Int16?
		Get
			Return _TempsEtape
		End Get
		Set(value As Int16?)
			_TempsEtape = value
		End Set
	End Property
	<Column(Name:="Actif", Storage:="_Actif", CanBeNull:=False)> _
	Public Property Actif() As Boolean
		Get
			Return _Actif
		End Get
		Set(value As Boolean)
			_Actif = value
		End Set
	End Property
	<Column(Name:="Impression", Storage:="_Impression", CanBeNull:=False)> _
	Public Property Impression() As Boolean
		Get
			Return _Impression
		End Get
		Set(value As Boolean)
			_Impression = value
		End Set
	End Property
	<Column(Name:="NomEtape", Storage:="_NomEtape", CanBeNull:=True)> _
	<DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property NomEtape() As String
		Get
			Return _NomEtape
		End Get
		Set(value As String)
			_NomEtape = value
		End Set
	End Property
	<Column(Name:="ImagePrincipale", Storage:="_ImagePrincipale", CanBeNull:=False)> _
	Public Property ImagePrincipale() As Boolean
		Get
			Return _ImagePrincipale
		End Get
		Set(value As Boolean)
			_ImagePrincipale = value
		End Set
	End Property
#End Region

#Region "Methods"
#Region "Shared"
#Region "Table Reference"
	''' <summary>
	''' Written as Data.Linq.Table because this file imports System.Data.Linq.Mapping but not
	''' System.Data.Linq itself.
	''' </summary>
	Public Shared ReadOnly Property Table() As Data.Linq.Table(Of EtapeRecette)
		Get
			Return BrivorioDataContext.I.GetTable(Of EtapeRecette)()
		End Get
	End Property
#End Region

#Region "Primary Key"
	Public Shared Function GetByEtapeRecetteID(ByVal EtapeRecetteID As Guid) As EtapeRecette
		Return (From e In Table Where e.EtapeRecetteID = EtapeRecetteID).FirstOrDefault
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
		' Handlers run before DeleteOnSubmit and cannot cancel it. If one of them throws, nothing
		' is queued for deletion.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub
#End Region

#Region "Foreign Rows"
	''' <summary>
	''' Returns a deferred query, so nothing is read until the result is enumerated, and each
	''' enumeration queries the database again.
	''' </summary>
	Public Function GetIngredients() As IQueryable(Of ItemRecette)
		Return From i In ItemRecette.Table Where i.FK_EtapeRecetteID = EtapeRecetteID
	End Function
#End Region
#End Region
#End Region
End Class
End Namespace
