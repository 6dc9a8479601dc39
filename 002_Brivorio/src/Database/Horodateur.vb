' Maps two tables of the dramefen database to LINQ to SQL entities, with each property bound to a
' column. Both classes fetch their table on every access. Insert and Delete only queue the change
' unless submit is True. HorodateurLog stores an FK_HorodateurID value but has no mapped
' association, so this code never loads or removes log rows together with their Horodateur.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Data.SqlTypes
Imports System.ComponentModel.DataAnnotations
Imports Newtonsoft.Json

Namespace Database
    ''' <summary>
    ''' The three-part name makes the generated SQL address the dramefen database explicitly,
    ''' whatever database the connection opened.
    ''' </summary>
    <Table(Name:="dramefen.dbo.Horodateur")> _
    Public Class Horodateur
        ''' <summary>
        ''' Storage names the property's backing field, so LINQ to SQL reads and writes
        ''' _HorodateurID directly rather than through the property; every column below follows the
        ''' same pattern.
        ''' </summary>
        <Column(Name:="HorodateurID", IsPrimaryKey:=True, CanBeNull:=False, Storage:="_HorodateurID")> _
        Public Property HorodateurID As System.Guid

        <Column(Name:="FK_MembreID", CanBeNull:=False, Storage:="_FK_MembreID")> _
        Public Property FK_MembreID As System.Guid

        <Column(Name:="FK_FonctionID", CanBeNull:=False, Storage:="_FK_FonctionID")> _
        Public Property FK_FonctionID As System.Guid

        <Column(Name:="DateDebut", CanBeNull:=False, Storage:="_DateDebut")> _
        Public Property DateDebut As Date = CType(SqlDateTime.MinValue, Date)

        <Column(Name:="DateFin", CanBeNull:=True, Storage:="_DateFin")> _
        Public Property DateFin As Nullable(Of Date)

        <Column(Name:="TotalHeures", CanBeNull:=True, Storage:="_TotalHeures")> _
        Public Property TotalHeures As Nullable(Of Decimal)

        <Column(Name:="Commentaire", CanBeNull:=True, Storage:="_Commentaire")> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property Commentaire As String

        <Column(Name:="TypeSalaire", CanBeNull:=False, Storage:="_TypeSalaire")> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property TypeSalaire As String

        <Column(Name:="Statut", CanBeNull:=False, Storage:="_Statut")> _
        Public Property Statut As Byte


        Shared ReadOnly Property Table As System.Data.Linq.Table(Of Horodateur)
            Get
                Return BrivorioDataContext.I.GetTable(Of Horodateur)()
            End Get
        End Property

        Shared Function GetByHorodateurID(HorodateurID As Guid) As Horodateur
            ' The lambda becomes a SQL filter on the primary key, so at most one row matches; the
            ' result is Nothing when the ID is absent.
            Return Table.FirstOrDefault(Function(h) h.HorodateurID = HorodateurID)
        End Function

        Public Sub Insert(Optional ByVal submit As Boolean = False)
            ' This only queues the row. SubmitChanges, run here when submit is True, flushes every
            ' pending change on the context, not just this one.
            Table.InsertOnSubmit(Me)
            If submit Then
                Table.Context.SubmitChanges()
            End If
        End Sub

        Public Event Deleting(ByVal sender As Object)

        Public Sub Delete(Optional ByVal submit As Boolean = False)
            ' The event is raised before queueing, even when submit is False; an exception from a
            ' handler stops the delete from being queued.
            RaiseEvent Deleting(Me)
            Table.DeleteOnSubmit(Me)
            If submit Then
                Table.Context.SubmitChanges()
            End If
        End Sub

    End Class

    <Table(Name:="dramefen.dbo.HorodateurLog")> _
    Public Class HorodateurLog
        ''' <summary>
        ''' All four columns together form the primary key, so a log row is identified by its whole
        ''' content; two entries equal in every column would collide as duplicates.
        ''' </summary>
        <Column(Name:="FK_HorodateurID", CanBeNull:=False, Storage:="_FK_HorodateurID", IsPrimaryKey:=True)> _
        Public Property FK_HorodateurID As Guid

        <Column(Name:="Operateur", CanBeNull:=False, Storage:="_Operateur", IsPrimaryKey:=True)> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property Operateur As String

        <Column(Name:="Description", CanBeNull:=False, Storage:="_Description", IsPrimaryKey:=True)> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property Description As String

        <Column(Name:="DateCreation", CanBeNull:=False, Storage:="_DateCreation", IsPrimaryKey:=True)> _
        Public Property DateCreation As Date = CType(SqlDateTime.MinValue, Date)

        Shared ReadOnly Property Table As System.Data.Linq.Table(Of HorodateurLog)
            Get
                Return BrivorioDataContext.I.GetTable(Of HorodateurLog)()
            End Get
        End Property

        Public Sub Insert(Optional ByVal submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            If submit Then
                Table.Context.SubmitChanges()
            End If
        End Sub

        Public Event Deleting(ByVal sender As Object)

        Public Sub Delete(Optional ByVal submit As Boolean = False)
            RaiseEvent Deleting(Me)
            Table.DeleteOnSubmit(Me)
            If submit Then
                Table.Context.SubmitChanges()
            End If
        End Sub

    End Class
End Namespace
