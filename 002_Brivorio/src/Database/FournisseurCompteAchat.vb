' Maps each row of the dramefen.dbo.FournisseurCompteAchat table to an object through LINQ to SQL
' attributes, with a database-generated integer key, a Short Numero and an optional Description.
' The shared Table property reaches the table through BrivorioDataContext.I, so lookups, inserts
' and deletes all share that context and its pending change set.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq.Mapping
Imports Brivorio.Extensions
Imports System.Runtime.CompilerServices
Namespace Database
<Table(Name:="dramefen.dbo.FournisseurCompteAchat")>
Public Class FournisseurCompteAchat

    Private _ID As Integer

    ''' <summary>
    ''' IsDbGenerated leaves this at 0 on a new object until SubmitChanges writes the row and copies
    ''' the generated key back.
    ''' </summary>
    <Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)>
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value
        End Set
    End Property

    Private _Numero As Short

    <Column(Name:="Numero", Storage:="_Numero", CanBeNull:=False)>
    Public Property Numero() As Short
        Get
            Return _Numero
        End Get
        Set(value As Short)
            _Numero = value
        End Set
    End Property

    Private _Description As String

    <Column(Name:="Description", Storage:="_Description", CanBeNull:=True)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value
        End Set
    End Property

    Shared ReadOnly Property Table As Linq.Table(Of FournisseurCompteAchat)
        Get
            Return BrivorioDataContext.I.GetTable(Of FournisseurCompteAchat)()
        End Get
    End Property

    Public Shared Function GetByID(ID As Integer) As FournisseurCompteAchat
        ' Returns Nothing when no row has that ID.
        Return Table.FirstOrDefault(Function(f) f.ID = ID)
    End Function

    ''' <summary>
    ''' With submit False the row is only queued until the next SubmitChanges on the context. With
    ''' True, every pending change in that context is written, not just this one.
    ''' </summary>
    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub

    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
        ' Handlers run before the delete is queued, so any changes they queue go out in the same
        ' submit.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub
End Class
End Namespace
