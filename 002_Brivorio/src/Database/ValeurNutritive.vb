' Maps a nutrition-value row for a product, along with its measure, optional conversion factor and
' unit pair, and owns its ValeurNutritiveItem children through the Items association. Shared
' helpers look rows up, pick one for a product with fallbacks, and build nutrient amounts from
' CNFDB data. Instance Insert and Delete queue changes on the context from BrivorioDataContext.I
' and submit only when asked. SetDefault keeps one row per product flagged as default by rewriting
' the flag on its siblings.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Namespace Database
<Table(Name:="dramefen.dbo.ValeurNutritive")>
Public Class ValeurNutritive

    <Column(Name:="ValeurNutritiveID", Storage:="_ValeurNutritiveID", IsPrimaryKey:=True, CanBeNull:=False)>
    Public Property ValeurNutritiveID As Guid

    <Column(Name:="FK_ProduitID", Storage:="_FK_ProduitID", CanBeNull:=False)>
    Public Property FK_ProduitID As Guid

    <Column(Name:="FK_MesureID", Storage:="_FK_MesureID", CanBeNull:=False)>
    Public Property FK_MesureID As Integer

    <Column(Name:="MeasureDescFR", Storage:="_MeasureDescFR", CanBeNull:=True)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property MeasureDescFR As String

    <Column(Name:="MeasureDescEN", Storage:="_MeasureDescEN", CanBeNull:=True)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property MeasureDescEN As String

    <Column(Name:="ParDefaut", Storage:="_ParDefaut", CanBeNull:=False)>
    Public Property ParDefaut As Boolean

    <Column(Name:="FK_FoodID", Storage:="_FK_FoodID", CanBeNull:=True)>
    Public Property FK_FoodID As Integer?

    <Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=True)>
    Public Property DateCreation As Date?

    <Column(Name:="FacteurConversion", Storage:="_FacteurConversion", CanBeNull:=True)>
    Public Property FacteurConversion As Decimal? = Nothing

    ''' <summary>
    ''' Defaults to an empty string because the column is not nullable, so a new row can be saved
    ''' without setting it.
    ''' </summary>
    <Column(Name:="UniteDe", Storage:="_UniteDe", CanBeNull:=False)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property UniteDe As String = ""

    <Column(Name:="UniteA", Storage:="_UniteA", CanBeNull:=False)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property UniteA As String = ""

#Region " Static "

    Public Shared ReadOnly Property Table As Table(Of ValeurNutritive)
        Get
            Return BrivorioDataContext.I.GetTable(Of ValeurNutritive)()
        End Get
    End Property

    Public Shared Function GetByValeurNutritiveID(ValeurNutritiveID As Guid) As ValeurNutritive
        Return Table.FirstOrDefault(Function(v) v.ValeurNutritiveID = ValeurNutritiveID)
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(sender As Object)
    ''' <summary>
    ''' Deleting is raised before the row is queued for deletion, so handlers still see it in its
    ''' current state.
    ''' </summary>
    Public Sub Delete(Optional submit As Boolean = False)
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

#Region " Associations "

    ''' <summary>
    ''' Loads the items whose FK_ValeurNutritiveID equals this row's primary key, ValeurNutritiveID.
    ''' </summary>
    <Mapping.Association(Storage:="_Items", OtherKey:="FK_ValeurNutritiveID")>
    Public Property Items As New EntitySet(Of ValeurNutritiveItem)

#End Region

#Region " CNFDB "

    ''' <summary>
    ''' Returns an entry for every Nutriment ID, set to 0 when the nutriment has no FK_NutrientID or
    ''' the food has no amount for it. Otherwise the entry is the amount times the measure's
    ''' conversion factor, for example 2.5 × 1.2 = 3.0. Add throws ArgumentException if two
    ''' Nutriment values share an ID.
    ''' </summary>
    Public Shared Function GenerateItemsFromCNFDB(foodID As Integer, measureID As Integer) As Dictionary(Of String, Decimal)
        Dim nutrients As List(Of NUTRIENT_AMOUNT) = FOOD_NAME.GetByFoodID(foodID).Nutrients.ToList
        Dim cf As CONVERSION_FACTOR = CONVERSION_FACTOR.GetByFoodIDAndMeasureID(foodID, measureID)
        Dim result As New Dictionary(Of String, Decimal)
        For Each nutr As Nutriment In Nutriment.Values
            result.Add(nutr.ID, 0)
            If Not nutr.FK_NutrientID.HasValue Then Continue For
            Dim na As NUTRIENT_AMOUNT = nutrients.FirstOrDefault(Function(n) n.NutrientID = nutr.FK_NutrientID.Value)
            If na Is Nothing Then Continue For
            result(nutr.ID) = na.NutrientValue * cf.ConversionFactorValue
        Next
        Return result
    End Function

#End Region

    ''' <summary>
    ''' Falls back in three steps: this product's newest row by DateCreation, then any row flagged
    ''' ParDefaut whatever its product, then the table's first row. It returns Nothing only when the
    ''' table is empty.
    ''' </summary>
    Public Shared Function GetByProduitID(produitID As Guid) As ValeurNutritive
        Dim val As ValeurNutritive = (From vn In Table Where vn.FK_ProduitID = produitID
                                      Order By vn.DateCreation Descending).FirstOrDefault
        If val Is Nothing Then
            val = (From vn In Table Where vn.ParDefaut).FirstOrDefault
            If val Is Nothing Then
                val = Table.FirstOrDefault
            End If
        End If
        Return val
    End Function

    Public Sub SetDefault()
        ' Sets the flag to True on this row and False on every other row of the same product. The
        ' query reads saved rows only, and the changes stay pending until they are submitted.
        For Each vn As ValeurNutritive In (From vn2 In Table Where vn2.FK_ProduitID = FK_ProduitID)
            vn.ParDefaut = vn.ValeurNutritiveID = ValeurNutritiveID
        Next
    End Sub

#End Region

End Class
End Namespace
