' Maps one MembreType row to an object for LINQ to SQL, with shared lookups and instance helpers
' that queue the object's own insert or delete. The shared Table property asks the context for the
' table on every access, and GetByID filters it by key. Passing True to Insert or Delete submits
' the whole context at once.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database
''' <summary>
''' Row of MembreType. Insert and Delete only queue work on the context from BrivorioDataContext.I;
''' nothing reaches the database until SubmitChanges runs.
''' </summary>
<Table(Name:="dramefen.dbo.MembreType")> _
Public Class MembreType

    Private _ID As Integer
    Private _Nom As String
    Private _RabaisType As Byte
    Private _RabaisPourcentage As Integer

    ''' <summary>
    ''' The database generates ID, so a new object keeps its default 0 until SubmitChanges writes
    ''' the row and LINQ to SQL copies the generated key back.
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
    ''' ConvertEmptyStringToNull False keeps an empty name as an empty string during
    ''' annotation-aware binding, because the column does not accept null.
    ''' </summary>
    <Column(Name:="Nom", Storage:="_Nom", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Nom() As String
        Get
            Return _Nom
        End Get
        Set(ByVal value As String)
            _Nom = value
        End Set
    End Property

    ''' <summary>
    ''' As a Byte, RabaisType only holds values from 0 to 255.
    ''' </summary>
    <Column(Name:="RabaisType", Storage:="_RabaisType", CanBeNull:=False)> _
    Public Property RabaisType() As Byte
        Get
            Return _RabaisType
        End Get
        Set(ByVal value As Byte)
            _RabaisType = value
        End Set
    End Property

    <Column(Name:="RabaisPourcentage", Storage:="_RabaisPourcentage", CanBeNull:=False)> _
    Public Property RabaisPourcentage() As Integer
        Get
            Return _RabaisPourcentage
        End Get
        Set(ByVal value As Integer)
            _RabaisPourcentage = value
        End Set
    End Property

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of MembreType)
        Get
            Return BrivorioDataContext.I.GetTable(Of MembreType)
        End Get
    End Property

    Public Shared Function GetByID(ByVal ID As Integer) As MembreType
        ' FirstOrDefault returns Nothing when no row has this ID, so callers must check before
        ' using the result.
        Return (From m In Table Where m.ID = ID).FirstOrDefault
    End Function

    Public Sub Insert(Optional ByVal submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(ByVal sender As Object)

    Public Sub Delete(Optional ByVal submit As Boolean = False)
        ' Handlers run before the row is queued, even when submit is False. If a handler throws,
        ' nothing is queued.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

End Class

End Namespace
