' Maps rows of the SousCategorie table through LINQ to SQL, with attribute-mapped storage fields
' and a shared Table property over BrivorioDataContext.I. It also offers a primary-key lookup,
' plus Insert and Delete methods that queue changes and, when asked, submit the whole context.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports Brivorio.Extensions
Imports Newtonsoft.Json
Imports System.Data.SqlTypes

Namespace Database
<Table([Name]:="dramefen.dbo.SousCategorie")> _
Public Class SousCategorie

	#Region " Properties "
	Private _ID As Integer
	''' <summary>
	''' Generated by the database, so the value read before the insert is submitted is zero.
	''' </summary>
	<Column([Name]:="ID", Storage:="_ID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)> _
	Public Property ID() As Integer
		Get
			Return Me._ID
		End Get
		Set(ByVal value As Integer)
			Me._ID = value
		End Set
	End Property
	
	Private _Description As String
	<Column([Name]:="Description", Storage:="_Description", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set(ByVal value As String)
			Me._Description = value
		End Set
	End Property
	
	Private _DescriptionEn As String
	<Column([Name]:="DescriptionEn", Storage:="_DescriptionEn", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property DescriptionEn() As String
		Get
			Return Me._DescriptionEn
		End Get
		Set(ByVal value As String)
			Me._DescriptionEn = value
		End Set
	End Property
	
	''' <summary>
	''' Nullable, so Nothing is written as SQL NULL. Unlike Categorie, this link can be absent.
	''' </summary>
	Private _FK_CompteAchatID As System.Nullable(Of Integer)
	<Column([Name]:="FK_CompteAchatID", Storage:="_FK_CompteAchatID", CanBeNull:=True)> _
	Public Property FK_CompteAchatID() As System.Nullable(Of Integer)
		Get
			Return Me._FK_CompteAchatID
		End Get
		Set(ByVal value As System.Nullable(Of Integer))
			Me._FK_CompteAchatID = value
		End Set
	End Property
	
	Private _Categorie As Integer
	<Column([Name]:="Categorie", Storage:="_Categorie", CanBeNull:=False)> _
	Public Property Categorie() As Integer
		Get
			Return Me._Categorie
		End Get
		Set(ByVal value As Integer)
			Me._Categorie = value
		End Set
	End Property
	
	#End Region

	#Region " Custom Queries "
	Public Shared ReadOnly Property Table() As Table(Of SousCategorie)
		Get
			Return BrivorioDataContext.I.GetTable(of SousCategorie)
		End Get
	End Property

	''' <summary>
	''' Returns Nothing when no row has the given ID, so callers must check before using the result.
	''' </summary>
	Public Shared Function GetByID(ByVal ID As Integer) As SousCategorie
		Return Table.FirstOrDefault(Function(s) s.ID = ID)
	End Function
	#End Region

	#Region " Generic Table Data Management Methods "
	Public Sub Insert(Optional submit As Boolean = false)
		Table.InsertOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End sub

	Public Shadows Event Deleting(ByVal sender As Object)

	''' <summary>
	''' Deleting is raised before the delete is queued. With submit True, SubmitChanges also sends
	''' any other pending changes on the context.
	''' </summary>
	Public Shadows Sub Delete(Optional submit As Boolean = false) 
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub
	#End Region
End Class
End Namespace
