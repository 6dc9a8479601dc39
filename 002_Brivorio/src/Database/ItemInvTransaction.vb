' Maps one row of the ItemInvTransaction table in inventorydb to a LINQ to SQL entity and adds a
' static lookup plus instance insert and delete helpers. All of them go through the shared Table
' property, so reads and queued changes use the one data context. Insert and Delete only queue
' work unless submit is True. In that case SubmitChanges flushes every pending change in that
' context, including changes other callers queued. FK_TransactionID and FK_ProduitID hold related
' keys as plain Guids, with no association mapping.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database
<Table(Name:="inventorydb.dbo.ItemInvTransaction")> Public Class ItemInvTransaction

    ''' <summary>
    ''' Storage names the backing field, and VB gives an auto-property's hidden field a leading
    ''' underscore, so LINQ to SQL reads and writes _ItemInvTransactionID directly. The key is not
    ''' marked as database-generated, so the caller must set a Guid before Insert.
    ''' </summary>
    <Column(Name:="ItemInvTransactionID", Storage:="_ItemInvTransactionID", IsPrimaryKey:=True, CanBeNull:=False)> Public Property ItemInvTransactionID As Guid
    <Column(Name:="FK_TransactionID", Storage:="_FK_TransactionID", CanBeNull:=False)> Public Property FK_TransactionID As Guid
    <Column(Name:="FK_ProduitID", Storage:="_FK_ProduitID", CanBeNull:=False)> Public Property FK_ProduitID As Guid
    <Column(Name:="Ordre", Storage:="_Ordre", CanBeNull:=False)> Public Property Ordre As Integer
    ''' <summary>
    ''' ConvertEmptyStringToNull False makes data-annotation-aware binders keep an empty string
    ''' instead of turning it into Nothing, and the other string columns do the same.
    ''' </summary>
    <Column(Name:="Numero", Storage:="_Numero", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Numero As String
    <Column(Name:="Nom", Storage:="_Nom", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Nom As String
    <Column(Name:="Qte", Storage:="_Qte", CanBeNull:=False)> Public Property Qte As Double
    <Column(Name:="Format", Storage:="_Format", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Format As String
    ''' <summary>
    ''' Nullable columns hold Nothing when the database value is NULL, so callers must check
    ''' HasValue before arithmetic.
    ''' </summary>
    <Column(Name:="QteInfo", Storage:="_QteInfo", CanBeNull:=True)> Public Property QteInfo As Nullable(Of Double)
    <Column(Name:="Cout", Storage:="_Cout", CanBeNull:=True)> Public Property Cout As Nullable(Of Double)
    <Column(Name:="CodeFourn", Storage:="_CodeFourn", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property CodeFourn As String
    <Column(Name:="TaxesF", Storage:="_TaxesF", CanBeNull:=True)> Public Property TaxesF As Nullable(Of Double)
    <Column(Name:="TaxesP", Storage:="_TaxesP", CanBeNull:=True)> Public Property TaxesP As Nullable(Of Double)
    <Column(Name:="Qte2", Storage:="_Qte2", CanBeNull:=True)> Public Property Qte2 As Nullable(Of Double)
    <Column(Name:="Cout2", Storage:="_Cout2", CanBeNull:=True)> Public Property Cout2 As Nullable(Of Double)
    <Column(Name:="FacteurM", Storage:="_FacteurM", CanBeNull:=True)> Public Property FacteurM As Nullable(Of Double)
    <Column(Name:="BPT", Storage:="_BPT", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property BPT As String
    <Column(Name:="ID2", Storage:="_ID2", CanBeNull:=True)> Public Property ID2 As Nullable(Of Guid)
#Region "Fonctions"
    ''' <summary>
    ''' Every instance uses the one context from BrivorioDataContext.I, so pending inserts and
    ''' deletes from all callers collect there.
    ''' </summary>
    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of ItemInvTransaction)
        Get
            Return BrivorioDataContext.I.GetTable(Of ItemInvTransaction)()
        End Get
    End Property
    Public Shared Function GetByItemInvTransactionID(ItemInvTransactionID As Guid) As ItemInvTransaction
        ' The lambda is translated to SQL, and FirstOrDefault returns Nothing when no row has that
        ' key.
        Return Table.FirstOrDefault(Function(i) i.ItemInvTransactionID = ItemInvTransactionID)
    End Function
    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
    Public Event Deleting(sender As Object)
    Public Sub Delete(Optional submit As Boolean = False)
        ' Handlers run before the delete is queued, so if one throws, DeleteOnSubmit is never
        ' reached.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
#End Region
End Class
End Namespace
