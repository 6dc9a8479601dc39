Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Namespace Database
''' <summary>
''' The three-part name sends every query to this database and schema, whichever database the
''' connection string opens.
''' </summary>
<Table(Name:="dramefenBI.dbo.Stats_Jour")>
Public Class Stats_Jour
    ''' <summary>
    ''' Storage names the auto-property's hidden backing field, so renaming a property breaks its
    ''' mapping. The database assigns ID, which stays 0 until SubmitChanges reads it back.
    ''' </summary>
    <Column(Storage:="_ID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)>
    Public Property ID As Integer
    <Column(Storage:="_Date", CanBeNull:=False)>
    Public Property [Date] As DateTime
    <Column(Storage:="_VentesEnMag", CanBeNull:=True)>
    Public Property VentesEnMag As Decimal?
    <Column(Storage:="_VentesEnLigne", CanBeNull:=True)>
    Public Property VentesEnLigne As Decimal?
    <Column(Storage:="_VentesTotal", CanBeNull:=True)>
    Public Property VentesTotal As Decimal?
    <Column(Storage:="_HeuresTrav", CanBeNull:=True)>
    Public Property HeuresTrav As Decimal?
    <Column(Storage:="_TotalSalaires", CanBeNull:=True)>
    Public Property TotalSalaires As Decimal?
    <Column(Storage:="_NbTransactionEnMag", CanBeNull:=True)>
    Public Property NbTransactionEnMag As Integer?
    <Column(Storage:="_NbTransactionEnLigne", CanBeNull:=True)>
    Public Property NbTransactionEnLigne As Integer?
    <Column(Storage:="_NbProduitRupture", CanBeNull:=True)>
    Public Property NbProduitRupture As Integer?
    <Column(Storage:="_NbProduitTotal", CanBeNull:=True)>
    Public Property NbProduitTotal As Integer?
    <Column(Storage:="_MargeBruteEnMag", CanBeNull:=True)>
    Public Property MargeBruteEnMag As Decimal?
    <Column(Storage:="_MargeBruteEnLigne", CanBeNull:=True)>
    Public Property MargeBruteEnLigne As Decimal?
    <Column(Storage:="_MargeBruteTotal", CanBeNull:=True)>
    Public Property MargeBruteTotal As Decimal?
    <Column(Storage:="_NbProduitRuptureEpuise", CanBeNull:=True)>
    Public Property NbProduitRuptureEpuise As Integer?

#Region "Data Access"
    Public Shared ReadOnly Property Table As Data.Linq.Table(Of Stats_Jour)
        Get
            Return Context.BrivorioDB.GetTable(Of Stats_Jour)()
        End Get
    End Property
    Public Shared Function GetByID(ByVal ID As Integer) As Stats_Jour
        ' Returns Nothing when no row has this ID.
        Return Table.FirstOrDefault(Function(s) s.ID = ID)
    End Function
    ''' <summary>
    ''' Ajoute une nouvelle ligne à la BD.
    ''' </summary>
    ''' <param name="submit">Applique immédiatement les changements si True.</param>
    ''' <remarks>En appelant avec submit à True, toute autre modification du contexte sera également persistée.</remarks>
    Public Sub Insert(Optional ByVal submit As Boolean = False)
        ' Without submit, the row is written only by a later SubmitChanges on the shared context.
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
        ' Handlers run before the row is queued, and run even when submit is False and nothing is
        ' written yet.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub
#End Region

End Class

End Namespace
