' Maps one recipe row of the Recette table to an object through LINQ to SQL, using the shared data
' context for reads and writes. The static lookups query the table returned by Table. Insert and
' Delete only queue changes on that same context, and nothing is written until SubmitChanges runs.
' GetEtapes links a recipe to its steps by filtering the EtapeRecette table on this recipe's key.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq

Namespace Database
<Table(Name:="dramefen.dbo.Recette")>
Public Class Recette

	Sub New()
	End Sub

	#Region "Columns"

	''' <summary>
	''' Each Storage name is the backing field VB creates for the auto-property, so LINQ to SQL
	''' reads and writes that field directly and skips the setter.
	''' </summary>
	<Column(Name:="RecetteID", Storage:="_RecetteID", IsPrimaryKey:=True, CanBeNull:=False)>
	Public Property RecetteID As Guid

	<Column(Name:="FK_ProduitID", Storage:="_FK_ProduitID", CanBeNull:=False)>
	Public Property FK_ProduitID As Guid

	<Column(Name:="Temps_Prep", Storage:="_Temps_Prep", CanBeNull:=True)>
	Public Property Temps_Prep As Short?

	<Column(Name:="Portion_Recette", Storage:="_Portion_Recette", CanBeNull:=True)>
	Public Property Portion_Recette As Decimal?

	<Column(Name:="Actif", Storage:="_Actif", CanBeNull:=False)>
	Public Property Actif As Boolean

	<Column(Name:="Poids_Min", Storage:="_Poids_Min", CanBeNull:=True)>
	Public Property Poids_Min As Short?

	''' <summary>
	''' Starts at the SQL datetime minimum instead of the DateTime default, which lies outside the
	''' SQL datetime range and would fail on insert.
	''' </summary>
	<Column(Name:="Version", Storage:="_Version", CanBeNull:=False)>
	Public Property Version As DateTime = SqlTypes.SqlDateTime.MinValue

	<Column(Name:="Cout", Storage:="_Cout", CanBeNull:=True)>
	Public Property Cout As Double?

	<Column(Name:="Preremption", Storage:="_Preremption", CanBeNull:=False)>
	Public Property Preremption As Short

	<Column(Name:="FK_Type", Storage:="_FK_Type", CanBeNull:=True)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property FK_Type As String

	<Column(Name:="Piquant", Storage:="_Piquant", CanBeNull:=False)>
	Public Property Piquant As Byte

	<Column(Name:="Avertissement", Storage:="_Avertissement", CanBeNull:=True)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Avertissement As String

	#End Region

	#Region "Static Methods"

	Public Shared ReadOnly Property Table() As Table(Of Recette)
		Get
			Return BrivorioDataContext.I.GetTable(Of Recette)()
		End Get
	End Property

	Public Shared Function GetByRecetteID(ByVal RecetteID As Guid) As Recette
		Return (From r In Table
		Where r.RecetteID = RecetteID).FirstOrDefault()
	End Function

	''' <summary>
	''' No ordering is applied, so if several recipes point to the same product, which one is
	''' returned is not fixed. Returns Nothing when no recipe matches.
	''' </summary>
	Public Shared Function GetByFK_ProduitID(ByVal FK_ProduitID As Guid) As Recette
		Return (From r In Table
		Where r.FK_ProduitID = FK_ProduitID).FirstOrDefault()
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

	Public Sub Delete(Optional ByVal submit As Boolean = False)
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then
			Table.Context.SubmitChanges()
		End If
	End Sub

	Public Function GetEtapes() As IQueryable(Of EtapeRecette)
		Return From e In EtapeRecette.Table
		Where e.FK_RecetteID = RecetteID
	End Function

	#End Region

End Class
End Namespace
