' Maps one row of the dramefen.dbo.CommandeWebLog table for LINQ to SQL and lets that row queue
' its own insert or delete. Each property wraps a private field that its Column attribute names as
' Storage, so LINQ to SQL fills the fields directly when it builds rows. Insert and Delete work
' through the Table property, and nothing reaches the database until SubmitChanges runs, either
' because submit is True or because of a later call on the same context.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Linq.Expressions


Namespace Database
<Table(Name:="dramefen.dbo.CommandeWebLog")> _
Public Class CommandeWebLog
    Private _FK_CommandeWebID As System.Guid

    Private _Operateur As String

    Private _Statut As System.Nullable(Of Integer)

    Private _DateCreation As System.Nullable(Of Date)

    ''' <summary>
    ''' All four columns carry IsPrimaryKey, so LINQ to SQL treats the whole set of values as the
    ''' row's identity. Two entries for the same FK_CommandeWebID that differ only in Statut or
    ''' DateCreation are separate rows, and a delete matches on all four values.
    ''' </summary>
    <Column(Name:="FK_CommandeWebID", Storage:="_FK_CommandeWebID", CanBeNull:=False, IsPrimaryKey:=True)> _
    Public Property FK_CommandeWebID() As System.Guid
        Get
            Return Me._FK_CommandeWebID
        End Get
        Set(value As System.Guid)
            Me._FK_CommandeWebID = value
        End Set
    End Property

    <Column(Name:="Operateur", Storage:="_Operateur", CanBeNull:=True, IsPrimaryKey:=True)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Operateur() As String
        Get
            Return Me._Operateur
        End Get
        Set(value As String)
            Me._Operateur = value
        End Set
    End Property

    <Column(Name:="Statut", Storage:="_Statut", CanBeNull:=True, IsPrimaryKey:=True)> _
    Public Property Statut() As System.Nullable(Of Integer)
        Get
            Return Me._Statut
        End Get
        Set(value As System.Nullable(Of Integer))
            Me._Statut = value
        End Set
    End Property

    <Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=True, IsPrimaryKey:=True)> _
    Public Property DateCreation() As System.Nullable(Of Date)
        Get
            Return Me._DateCreation
        End Get
        Set(value As System.Nullable(Of Date))
            Me._DateCreation = value
        End Set
    End Property

    ''' <summary>
    ''' Resolved on every access through BrivorioDataContext.I, so Insert and Delete queue their
    ''' changes in that shared context.
    ''' </summary>
    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of CommandeWebLog)
        Get
            Return BrivorioDataContext.I.GetTable(Of CommandeWebLog)()
        End Get
    End Property

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
    Public Event Deleting(sender As Object)
    Public Sub Delete(Optional submit As Boolean = False)
        ' Handlers run before the delete is queued, so a handler that throws stops DeleteOnSubmit
        ' from being reached.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
End Class
End Namespace
