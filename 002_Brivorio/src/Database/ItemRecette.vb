' Maps a row of the ItemRecette table to a LINQ to SQL entity with the same lookup, insert and
' delete helpers as ItemInvTransaction, all using the shared context from BrivorioDataContext.I.
' Each row ties a product, by FK_ProduitID, to a recipe step, by FK_EtapeRecetteID, and GetProduit
' resolves that product key on demand.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Namespace Database
<Table(Name:="inventorydb.dbo.ItemRecette")> Public Class ItemRecette

    <Column(Name:="ItemRecetteID", Storage:="_ItemRecetteID", IsPrimaryKey:=True, CanBeNull:=False)> Public Property ItemRecetteID As Guid
    <Column(Name:="FK_EtapeRecetteID", Storage:="_FK_EtapeRecetteID", CanBeNull:=False)> Public Property FK_EtapeRecetteID As Guid
    <Column(Name:="FK_ProduitID", Storage:="_FK_ProduitID", CanBeNull:=False)> Public Property FK_ProduitID As Guid
    <Column(Name:="Ratio", Storage:="_Ratio", CanBeNull:=False)> Public Property Ratio As Single
    <Column(Name:="Commentaire", Storage:="_Commentaire", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Commentaire As String
    ''' <summary>
    ''' Ordre is a Byte, so ordering values are limited to 0 through 255.
    ''' </summary>
    <Column(Name:="Ordre", Storage:="_Ordre", CanBeNull:=False)> Public Property Ordre As Byte
    <Column(Name:="QteInit", Storage:="_QteInit", CanBeNull:=True)> Public Property QteInit As Nullable(Of Double)
    <Column(Name:="UniteMesureInit", Storage:="_UniteMesureInit", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property UniteMesureInit As String

#Region "Fonctions"
    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of ItemRecette)
        Get
            Return BrivorioDataContext.I.GetTable(Of ItemRecette)()
        End Get
    End Property
    Public Shared Function GetByItemRecetteID(ItemRecetteID As Guid) As ItemRecette
        Return Table.FirstOrDefault(Function(i) i.ItemRecetteID = ItemRecetteID)
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        ' SubmitChanges flushes every pending change in the shared context, not only this insert.
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(sender As Object)
    Public Sub Delete(Optional submit As Boolean = False)
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Function GetProduit() As Produit
        ' Nothing is cached here, so each call goes back through Produit.GetByProduitID with the
        ' current FK_ProduitID.
        Return Produit.GetByProduitID(FK_ProduitID)
    End Function
#End Region

End Class
End Namespace
