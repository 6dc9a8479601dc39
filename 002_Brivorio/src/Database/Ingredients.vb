' Maps the dramefen Ingredients table, holding four nullable text columns in a single row per
' ProduitID. GetByProduitID reads a row. Insert and Delete queue changes on the shared table and
' submit them only when asked.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports Newtonsoft.Json

Namespace Database
    <Table(Name:="dramefen.dbo.Ingredients")> _
    Public Class Ingredients
        ''' <summary>
        ''' This is the only key column, so each ProduitID can have at most one Ingredients row.
        ''' </summary>
        <Column(Name:="ProduitID", IsPrimaryKey:=True, CanBeNull:=False, Storage:="_ProduitID")> _
        Public Property ProduitID As System.Guid

        <Column(Name:="Ingredients", CanBeNull:=True, Storage:="_Ingredients")> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property Ingredients As String

        <Column(Name:="Conseils", CanBeNull:=True, Storage:="_Conseils")> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property Conseils As String

        <Column(Name:="IngredientsEn", CanBeNull:=True, Storage:="_IngredientsEn")> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property IngredientsEn As String

        <Column(Name:="Tips", CanBeNull:=True, Storage:="_Tips")> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property Tips As String


        Shared ReadOnly Property Table As System.Data.Linq.Table(Of Ingredients)
            Get
                Return BrivorioDataContext.I.GetTable(Of Ingredients)()
            End Get
        End Property

        Shared Function GetByProduitID(ProduitID As Guid) As Ingredients
            ' Returns Nothing when no row has this ProduitID.
            Return Table.FirstOrDefault(Function(i) i.ProduitID = ProduitID)
        End Function

        Public Sub Insert(Optional ByVal submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            If submit Then
                Table.Context.SubmitChanges()
            End If
        End Sub

        Public Event Deleting(ByVal sender As Object)

        Public Sub Delete(Optional ByVal submit As Boolean = False)
            ' Handlers run before the entity is queued for removal, and nothing is written unless
            ' submit is True.
            RaiseEvent Deleting(Me)
            Table.DeleteOnSubmit(Me)
            If submit Then
                Table.Context.SubmitChanges()
            End If
        End Sub

    End Class
End Namespace
