' Maps rows of the dramefen.dbo.Transaction table to a LINQ to SQL entity, with a static key
' lookup and instance insert and delete helpers. Each helper works on the table from
' BrivorioDataContext.I, so queued inserts and deletes reach the database only when SubmitChanges
' runs, through submit:=True or elsewhere. The constructor seeds both non-null date columns so a
' partly filled instance can still be submitted.
Imports Brivorio.Extensions
Imports Brivorio.Database
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database
<Table(Name:="dramefen.dbo.Transaction")> _
Public Class Transaction

    ''' <summary>
    ''' Create an instance of Transaction
    ''' </summary>
    Public Sub New()

        ' A Date left at its default lies below the range SQL Server datetime accepts, so
        ' submitting it would fail. SqlDateTime.MinValue is the lowest value that column type
        ' accepts.
        DateCreation = CType(SqlTypes.SqlDateTime.MinValue, Date)
        Me.Version = CType(SqlTypes.SqlDateTime.MinValue, Date)

    End Sub


    ''' <summary>
    ''' Storage names each auto-property's backing field, so LINQ to SQL sets the field directly
    ''' when loading rows rather than going through the setter. TransactionID is the only key, so
    ''' lookups and change tracking identify a row by it.
    ''' </summary>
    <Column(Name:="TransactionID", Storage:="_TransactionID", IsPrimaryKey:=true, CanBeNull:=false)> _
    Public Property TransactionID() As Guid
    <Column(Name:="FK_MembreID", Storage:="_FK_MembreID", CanBeNull:=false)> _
    Public Property FK_MembreID() As Guid
    <Column(Name:="FK_MembreReceveurID", Storage:="_FK_MembreReceveurID", CanBeNull:=true)> _
    Public Property FK_MembreReceveurID() As Nullable(Of Guid)
    <Column(Name:="FK_SuccursaleID", Storage:="_FK_SuccursaleID", CanBeNull:=false)> _
    Public Property FK_SuccursaleID() As Guid
    <Column(Name:="Type", Storage:="_Type", CanBeNull:=false)> _
    Public Property Type() As Byte
    <Column(Name:="Numero", Storage:="_Numero", CanBeNull:=false)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Numero() As String
    <Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=false)> _
    Public Property DateCreation() As Date
    <Column(Name:="TPS", Storage:="_TPS", CanBeNull:=false)> _
    Public Property TPS() As Double
    <Column(Name:="TVQ", Storage:="_TVQ", CanBeNull:=false)> _
    Public Property TVQ() As Double
    <Column(Name:="Rabais", Storage:="_Rabais", CanBeNull:=false)> _
    Public Property Rabais() As Double
    <Column(Name:="DatePaiement", Storage:="_DatePaiement", CanBeNull:=true)> _
    Public Property DatePaiement() As Nullable(Of Date)
    <Column(Name:="RaisonAnnulation", Storage:="_RaisonAnnulation", CanBeNull:=true)> _
    Public Property RaisonAnnulation() As Nullable(Of Byte)
    <Column(Name:="PointsAvant", Storage:="_PointsAvant", CanBeNull:=true)> _
    Public Property PointsAvant() As Nullable(Of Double)
    <Column(Name:="Note", Storage:="_Note", CanBeNull:=false)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Note() As String
    <Column(Name:="FactureOriginale", Storage:="_FactureOriginale", CanBeNull:=false)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property FactureOriginale() As String
    <Column(Name:="CreePar", Storage:="_CreePar", CanBeNull:=false)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property CreePar() As String
    <Column(Name:="PayePar", Storage:="_PayePar", CanBeNull:=true)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property PayePar() As String
    <Column(Name:="AnnulePar", Storage:="_AnnulePar", CanBeNull:=true)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property AnnulePar() As String
    <Column(Name:="Version", Storage:="_Version", CanBeNull:=false)> _
    Public Property Version() As Date
    Public Shared ReadOnly Property Table() As Data.Linq.Table(Of Transaction)
        Get
            Return BrivorioDataContext.I.GetTable(Of Transaction)()
        End Get
    End Property
    ''' <summary>
    ''' Runs a database query and returns Nothing when no row has that key.
    ''' </summary>
    Public Shared Function GetByTransactionID(ByVal TransactionID As Guid) As Transaction
        Return Table.FirstOrDefault(Function(t) t.TransactionID = TransactionID)
    End Function
    ''' <summary>
    ''' With submit left False the row is only queued. It is written, together with every other
    ''' pending change on the same context, at the next SubmitChanges.
    ''' </summary>
    Public Sub Insert(Optional ByVal submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
    Public Event Deleting(ByVal sender As Object)
    Public Sub Delete(Optional ByVal submit As Boolean = False)
        ' Handlers run before the row is queued and whatever submit is, so they also fire for
        ' deletes that are never submitted or that fail when submitted.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

End Class
End Namespace
