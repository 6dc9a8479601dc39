Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports Brivorio.Database

Namespace Database

    ''' <summary>
    ''' One row per product: FK_ProduitID is the only key, and the three-part name places the table
    ''' in the dramefenBI database.
    ''' </summary>
    <Table(Name:="dramefenBI.dbo.Ventes_Mois")> _
    Public Class Ventes_Mois


        '<summary>Column FK_ProduitID</summary>
        <Column(CanBeNull:=False, IsPrimaryKey:=True)> _
        Public FK_ProduitID As System.Guid

        ''' <summary>
        ''' LINQ to SQL reads and writes this field directly through Storage, so logic added to the
        ''' property setter would not run when rows are loaded.
        ''' </summary>
        Private _Ventes As Double
        '<summary>Column Ventes</summary>
        <Column(Storage:="_Ventes", CanBeNull:=False)> _
        Public Property Ventes As Double
            Get
                Return Me._Ventes
            End Get
            Set(ByVal value As Double)
                Me._Ventes = value
            End Set
        End Property
        


        '<summary>The table of Ventes_Mois</summary>
        Public Shared ReadOnly Property Table As Table(Of Ventes_Mois)
            Get
                Return Context.BrivorioDB.GetTable(Of Ventes_Mois)()
            End Get
        End Property

        '<summary>Get Ventes_Mois by key(s)</summary>
        Public Shared Function GetByFK_ProduitID(ByVal FK_ProduitID As System.Guid) As Ventes_Mois
            ' Returns Nothing when the product has no monthly row; the key allows at most one.
            Return Table.Where(Function(v) v.FK_ProduitID = FK_ProduitID).FirstOrDefault()
        End Function

        '<summary>Insert Ventes_Mois</summary>
        Public Sub Insert(Optional ByVal submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            ' With submit left False the insert only waits in the context, so several changes can
            ' be sent together by one later SubmitChanges.
            If submit Then Table.Context.SubmitChanges()
        End Sub

        '<summary>Raised when row is being deleted from the DB.</summary>
        Public Event Deleting(ByVal sender As Object)

        '<summary>Delete Ventes_Mois</summary>
        Public Sub Delete(Optional ByVal submit As Boolean = False)
            ' Handlers run before the row is queued for deletion and even when submit is False, so
            ' they also fire for deletions that never reach the database.
            RaiseEvent Deleting(Me)
            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub


    End Class

    <Table(Name:="dramefenBI.dbo.Ventes_Sem")> _
    Public Class Ventes_Sem


        '<summary>Column FK_ProduitID</summary>
        <Column(CanBeNull:=False, IsPrimaryKey:=True)> _
        Public FK_ProduitID As System.Guid

        Private _Ventes As Double
        '<summary>Column Ventes</summary>
        <Column(Storage:="_Ventes", CanBeNull:=False)> _
        Public Property Ventes As Double
            Get
                Return Me._Ventes
            End Get
            Set(ByVal value As Double)
                Me._Ventes = value
            End Set
        End Property
        


        '<summary>The table of Ventes_Sem</summary>
        Public Shared ReadOnly Property Table As Table(Of Ventes_Sem)
            Get
                Return Context.BrivorioDB.GetTable(Of Ventes_Sem)()
            End Get
        End Property

        '<summary>Get Ventes_Sem by key(s)</summary>
        Public Shared Function GetByFK_ProduitID(ByVal FK_ProduitID As System.Guid) As Ventes_Sem
            ' Returns Nothing when the product has no weekly row.
            Return Table.Where(Function(v) v.FK_ProduitID = FK_ProduitID).FirstOrDefault()
        End Function

        '<summary>Insert Ventes_Sem</summary>
        Public Sub Insert(Optional ByVal submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

        '<summary>Raised when row is being deleted from the DB.</summary>
        Public Event Deleting(ByVal sender As Object)

        '<summary>Delete Ventes_Sem</summary>
        Public Sub Delete(Optional ByVal submit As Boolean = False)
            RaiseEvent Deleting(Me)
            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub


    End Class

End Namespace
