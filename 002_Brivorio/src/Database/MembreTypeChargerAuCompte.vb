' Maps one MembreTypeChargerAuCompte row, with its acronym and description, to an object for LINQ
' to SQL. Like the other entity classes, it reads through a shared Table property fetched from the
' context on each access, and it queues its own insert or delete. Changes reach the database only
' when a caller passes True or calls SubmitChanges elsewhere.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database
<Table(Name:="dramefen.dbo.MembreTypeChargerAuCompte")> _
Public Class MembreTypeChargerAuCompte

    Private _ID As Integer
    Private _Acronyme As String
    Private _Description As String

    ''' <summary>
    ''' The key is generated by the database and stays at its default until the row is submitted.
    ''' </summary>
    <Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)> _
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property

    ''' <summary>
    ''' Empty strings stay empty instead of turning into null, which the column would reject.
    ''' </summary>
    <Column(Name:="Acronyme", Storage:="_Acronyme", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Acronyme() As String
        Get
            Return _Acronyme
        End Get
        Set(ByVal value As String)
            _Acronyme = value
        End Set
    End Property

    <Column(Name:="Description", Storage:="_Description", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of MembreTypeChargerAuCompte)
        Get
            Return BrivorioDataContext.I.GetTable(Of MembreTypeChargerAuCompte)
        End Get
    End Property

    Public Shared Function GetByID(ByVal ID As Integer) As MembreTypeChargerAuCompte
        ' Returns Nothing when no row matches the given ID.
        Return (From m In Table Where m.ID = ID).FirstOrDefault
    End Function

    Public Sub Insert(Optional ByVal submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        ' SubmitChanges sends every pending change on the context, not only this insert.
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(ByVal sender As Object)

    Public Sub Delete(Optional ByVal submit As Boolean = False)
        ' The event fires before DeleteOnSubmit. An exception thrown by a handler stops the delete
        ' from being queued.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

End Class

End Namespace
