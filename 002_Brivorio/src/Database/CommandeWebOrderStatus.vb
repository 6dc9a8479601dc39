' Maps the dramefen.dbo.CommandeWebOrderStatus table, where each row has an integer ID key, three
' description strings, a Status string and a non-nullable Double FraisAnnulation. GetByID finds a
' row by its key through the Table property. Insert and Delete add or remove rows in the context
' returned by BrivorioDataContext.I. These changes stay pending until SubmitChanges runs.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Linq.Expressions


Namespace Database
<Table(Name:="dramefen.dbo.CommandeWebOrderStatus")> _
Public Class CommandeWebOrderStatus
    Private _ID As Integer

    Private _Description As String

    Private _DescriptionEN As String

    Private _DescriptionLongue As String

    Private _Status As String

    Private _FraisAnnulation As Double

    <Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=True, CanBeNull:=False)> _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(value As Integer)
            Me._ID = value
        End Set
    End Property

    <Column(Name:="Description", Storage:="_Description", CanBeNull:=True)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(value As String)
            Me._Description = value
        End Set
    End Property

    <Column(Name:="DescriptionEN", Storage:="_DescriptionEN", CanBeNull:=True)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property DescriptionEN() As String
        Get
            Return Me._DescriptionEN
        End Get
        Set(value As String)
            Me._DescriptionEN = value
        End Set
    End Property

    <Column(Name:="DescriptionLongue", Storage:="_DescriptionLongue", CanBeNull:=True)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property DescriptionLongue() As String
        Get
            Return Me._DescriptionLongue
        End Get
        Set(value As String)
            Me._DescriptionLongue = value
        End Set
    End Property

    <Column(Name:="Status", Storage:="_Status", CanBeNull:=True)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Status() As String
        Get
            Return Me._Status
        End Get
        Set(value As String)
            Me._Status = value
        End Set
    End Property

    ''' <summary>
    ''' This is a plain Double marked CanBeNull False, so a new instance starts at 0. A row whose
    ''' column holds NULL cannot be loaded into it, because a Double cannot hold Nothing.
    ''' </summary>
    <Column(Name:="FraisAnnulation", Storage:="_FraisAnnulation", CanBeNull:=False)> _
    Public Property FraisAnnulation() As Double
        Get
            Return Me._FraisAnnulation
        End Get
        Set(value As Double)
            Me._FraisAnnulation = value
        End Set
    End Property

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of CommandeWebOrderStatus)
        Get
            Return BrivorioDataContext.I.GetTable(Of CommandeWebOrderStatus)()
        End Get
    End Property

    ''' <summary>
    ''' The query is translated to SQL filtered on the key, so at most one row matches.
    ''' FirstOrDefault returns Nothing when no row matches, so GetByID(7) with no status 7 yields
    ''' Nothing instead of throwing. Callers must check the result before using it.
    ''' </summary>
    Public Shared Function GetByID(ID As Integer) As CommandeWebOrderStatus
        Return (From c In Table Where c.ID = ID).FirstOrDefault
    End Function

    ''' <summary>
    ''' If submit is left False, the row is only queued. A later SubmitChanges sends every pending
    ''' change in that context, not just this row.
    ''' </summary>
    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
    Public Event Deleting(sender As Object)
    Public Sub Delete(Optional submit As Boolean = False)
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
End Class
End Namespace
