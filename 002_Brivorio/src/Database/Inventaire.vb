' Maps the dramefen Inventaire table, keyed by ProduitID, with four non-nullable Double quantity
' columns. GetByProduitID reads a row. Insert and Delete queue changes, and they reach the
' database only when submit is True or a later SubmitChanges runs on the same context.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports Newtonsoft.Json

Namespace Database
    <Table(Name:="dramefen.dbo.Inventaire")> _
    Public Class Inventaire
        <Column(Name:="ProduitID", IsPrimaryKey:=True, CanBeNull:=False, Storage:="_ProduitID")> _
        Public Property ProduitID As System.Guid

        <Column(Name:="Quantite", CanBeNull:=False, Storage:="_Quantite")> _
        Public Property Quantite As Double

        <Column(Name:="QuantiteStandard", CanBeNull:=False, Storage:="_QuantiteStandard")> _
        Public Property QuantiteStandard As Double

        <Column(Name:="QuantiteMinimum", CanBeNull:=False, Storage:="_QuantiteMinimum")> _
        Public Property QuantiteMinimum As Double

        <Column(Name:="TotalVendu", CanBeNull:=False, Storage:="_TotalVendu")> _
        Public Property TotalVendu As Double



        Shared ReadOnly Property Table As System.Data.Linq.Table(Of Inventaire)
            Get
                Return BrivorioDataContext.I.GetTable(Of Inventaire)()
            End Get
        End Property

        Shared Function GetByProduitID(ProduitID As Guid) As Inventaire
            ' At most one row can match the primary key; the result is Nothing when none does.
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
            ' Handlers see the entity before it is queued for deletion.
            RaiseEvent Deleting(Me)
            Table.DeleteOnSubmit(Me)
            If submit Then
                Table.Context.SubmitChanges()
            End If
        End Sub

    End Class
End Namespace
