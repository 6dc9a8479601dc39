' Maps one nutrient amount belonging to a ValeurNutritive row, keyed by that parent's ID together
' with a nutriment ID. A shared lookup finds a single item by that pair, and Insert and Delete
' queue changes on the context from BrivorioDataContext.I, submitting at once only when submit is
' True.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Namespace Database
<Table(Name:="dramefen.dbo.ValeurNutritiveItem")>
Public Class ValeurNutritiveItem

    ''' <summary>
    ''' Composite key with FK_NutrimentID, so each parent holds at most one value per nutriment.
    ''' This column is also the foreign key behind ValeurNutritive.Items.
    ''' </summary>
    <Column(Name:="FK_ValeurNutritiveID", Storage:="_FK_ValeurNutritiveID", IsPrimaryKey:=True, CanBeNull:=False)>
    Public Property FK_ValeurNutritiveID As Guid

    <Column(Name:="FK_NutrimentID", Storage:="_FK_NutrimentID", IsPrimaryKey:=True, CanBeNull:=False)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property FK_NutrimentID As String

    <Column(Name:="Valeur", Storage:="_Valeur", CanBeNull:=False)>
    Public Property Valeur As Decimal

#Region " Static "

    Public Shared ReadOnly Property Table As Table(Of ValeurNutritiveItem)
        Get
            Return BrivorioDataContext.I.GetTable(Of ValeurNutritiveItem)()
        End Get
    End Property

    Public Shared Function GetByFK_ValeurNutritiveIDAndFK_NutrimentID(FK_ValeurNutritiveID As Guid, FK_NutrimentID As String) As ValeurNutritiveItem
        ' Returns Nothing when no item matches the pair.
        Return Table.FirstOrDefault(Function(v) v.FK_ValeurNutritiveID = FK_ValeurNutritiveID AndAlso v.FK_NutrimentID = FK_NutrimentID)
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        ' Submitting flushes every pending change on the context, not just this item.
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(sender As Object)
    Public Sub Delete(Optional submit As Boolean = False)
        ' Handlers run before the item is queued for deletion.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

#End Region

End Class
End Namespace
