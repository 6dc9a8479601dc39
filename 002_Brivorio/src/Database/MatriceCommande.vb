Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database
<TableAttribute(Name:="dramefen.dbo.MatriceCommande")>
Public Class [MatriceCommande]

    ''' <summary>
    ''' The key is not database-generated, so the caller must assign a fresh Guid before Insert; a
    ''' key already in the table makes SubmitChanges fail.
    ''' </summary>
    <Column(Name:="MatriceID", Storage:="_MatriceID", IsPrimaryKey:=True, CanBeNull:=False)>
    Public Property [MatriceID] As System.Guid
    ''' <summary>
    ''' Every column after the key may be null, hence the nullable types; a Nothing value is written
    ''' as NULL.
    ''' </summary>
    <Column(Name:="FK_ProduitID", Storage:="_FK_ProduitID", CanBeNull:=True)>
    Public Property [FK_ProduitID] As System.Guid?
    ''' <summary>
    ''' sum is mapped like the other columns and set independently; nothing in this class derives it
    ''' from them.
    ''' </summary>
    <Column(Name:="sum", Storage:="_sum", CanBeNull:=True)>
    Public Property [sum] As Double?
    <Column(Name:="lun", Storage:="_lun", CanBeNull:=True)>
    Public Property [lun] As Double?
    <Column(Name:="mar", Storage:="_mar", CanBeNull:=True)>
    Public Property [mar] As Double?
    <Column(Name:="mer", Storage:="_mer", CanBeNull:=True)>
    Public Property [mer] As Double?
    <Column(Name:="jeu", Storage:="_jeu", CanBeNull:=True)>
    Public Property [jeu] As Double?
    <Column(Name:="ven", Storage:="_ven", CanBeNull:=True)>
    Public Property [ven] As Double?
    <Column(Name:="sam", Storage:="_sam", CanBeNull:=True)>
    Public Property [sam] As Double?
    <Column(Name:="dim", Storage:="_dim", CanBeNull:=True)>
    Public Property [dim] As Double?

    Public Shared ReadOnly Property Table As Table(Of MatriceCommande)
        Get
            Return BrivorioDataContext.I.GetTable(Of MatriceCommande)
        End Get
    End Property

    Public Shared Function GetByMatriceID([MatriceID] As System.Guid) As MatriceCommande
        ' Matches on the primary key, so at most one row comes back, or Nothing when the Guid is
        ' absent.
        Return Table.FirstOrDefault(Function(m) m.[MatriceID] = [MatriceID])
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
        RaiseEvent Deleting(Me)
        ' If a Deleting handler throws, this line is never reached and nothing is queued.
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
End Class
End Namespace
