' Maps one row of a per-product statistics table to a LINQ to SQL entity and gives shared access
' to that table. Each mapped column is a non-nullable field or auto-property, and text columns
' keep empty strings instead of turning them into null. Insert and Delete only queue the entity on
' the table taken from the shared context. Nothing reaches the database until SubmitChanges runs,
' either here with submit set to True or elsewhere on that same context. Delete raises Deleting
' before it queues the removal.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Namespace Database
<Table(Name:="dramefenBI.dbo.Stats_Produit")>
Public Class Stats_Produit
    ''' <summary>
    ''' Unlike the properties below, this column is a public field with no Storage, so LINQ to SQL
    ''' reads and writes the field itself.
    ''' </summary>
    <Column(CanBeNull:=False)> Public FK_ProduitID As Guid

    ''' <summary>
    ''' Storage names the compiler-generated backing field of the auto-property (an underscore plus
    ''' the property name), so materialization sets that field directly without going through the
    ''' setter. Renaming a property needs its Storage changed to match.
    ''' </summary>
    <Column(Storage:="_Date", CanBeNull:=False)> Public Property [Date] As Date
    ''' <summary>
    ''' ConvertEmptyStringToNull:=False keeps a blank input as an empty string when it is bound by
    ''' annotation-aware UI, which matters because the column rejects null.
    ''' </summary>
    <Column(Storage:="_Numero", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Numero As String
    <Column(Storage:="_NomFr", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property NomFr As String
    <Column(Storage:="_VenduPar", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property VenduPar As String
    <Column(Storage:="_Ventes", CanBeNull:=False)> Public Property Ventes As Decimal
    <Column(Storage:="_QuantiteUn", CanBeNull:=False)> Public Property QuantiteUn As Double
    <Column(Storage:="_CoutMoy", CanBeNull:=False)> Public Property CoutMoy As Decimal
    <Column(Storage:="_PrixMoy", CanBeNull:=False)> Public Property PrixMoy As Decimal
    <Column(Storage:="_MajorationNetDollar", CanBeNull:=False)> Public Property MajorationNetDollar As Decimal
    <Column(Storage:="_MajorationBrutePourc", CanBeNull:=False)> Public Property MajorationBrutePourc As Decimal
    <Column(Storage:="_LocPrin", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property LocPrin As String
    <Column(Storage:="_SousCategorieNu", CanBeNull:=False)> Public Property SousCategorieNu As Short
    <Column(Storage:="_CategorieFr", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property CategorieFr As String
    <Column(Storage:="_FraisSecCong", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property FraisSecCong As String
    <Column(Storage:="_Marque", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Marque As String
    <Column(Storage:="_QteParMesure", CanBeNull:=False)> Public Property QteParMesure As Double
    <Column(Storage:="_Multiple", CanBeNull:=False)> Public Property Multiple As Double
    <Column(Storage:="_QteMesure", CanBeNull:=False)> Public Property QteMesure As Double
    <Column(Storage:="_Unite", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Unite As String
    <Column(Storage:="_FormatVente", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property FormatVente As String
    <Column(Storage:="_RabaisPaquet", CanBeNull:=False)> Public Property RabaisPaquet As Decimal
    <Column(Storage:="_NbRabaisPaquet", CanBeNull:=False)> Public Property NbRabaisPaquet As Decimal
    <Column(Storage:="_RabaisUnitaire", CanBeNull:=False)> Public Property RabaisUnitaire As Decimal
    <Column(Storage:="_NbRabaisUnitaire", CanBeNull:=False)> Public Property NbRabaisUnitaire As Decimal
    <Column(Storage:="_EstCaisse", CanBeNull:=False)> Public Property EstCaisse As Boolean
    <Column(Storage:="_QteCaisse", CanBeNull:=False)> Public Property QteCaisse As Double
    <Column(Storage:="_SousCategorieFr", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property SousCategorieFr As String
    <Column(Storage:="_SousCategorieEn", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property SousCategorieEn As String
    <Column(Storage:="_CategorieEn", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property CategorieEn As String

    <Column(Storage:="_NomEn", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property NomEn As String
#Region "Data Access"
    ''' <summary>
    ''' Each call fetches the table from the shared context, so every query and queued change made
    ''' through it shares that context's change tracking and submit.
    ''' </summary>
    Public Shared ReadOnly Property Table As Data.Linq.Table(Of Stats_Produit)
        Get
            Return Context.BrivorioDB.GetTable(Of Stats_Produit)()
        End Get
    End Property
    ''' <summary>
    ''' Ajoute une nouvelle ligne à la BD.
    ''' </summary>
    ''' <param name="submit">Applique immédiatement les changements si True.</param>
    ''' <remarks>En appelant avec submit à True, toute autre modification du contexte sera également persistée.</remarks>
    Public Sub Insert(Optional ByVal submit As Boolean = False)
        ' Queues the insert only, and from here the entity is tracked by the context.
        Table.InsertOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub
    Public Event Deleting(ByVal sender As Object)
    ''' <summary>
    ''' Supprime cette entité de la BD.
    ''' </summary>
    ''' <param name="submit">Applique immédiatement les changements si True.</param>
    ''' <remarks>En appelant avec submit à True, toute autre modification du contexte sera également persistée.</remarks>
    Public Sub Delete(Optional ByVal submit As Boolean = False)
        ' Handlers run synchronously before the removal is queued; if one throws, DeleteOnSubmit
        ' is never reached and the entity stays tracked as before.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub
#End Region

End Class

End Namespace
