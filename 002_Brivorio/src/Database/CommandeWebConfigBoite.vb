' Maps rows of the CommandeWebConfigBoite table, each keyed by boxModel and holding outer and
' inner length, width and height plus weight and maxAcceptedWeight, all as non-null Decimal
' columns. LINQ to SQL uses the string boxModel to identify tracked records, so updates and
' deletes address rows by it. Access follows the same pattern as the other record classes: the
' table comes from BrivorioDataContext.I. Insert and Delete queue work that is sent only when
' submit is True or SubmitChanges runs later.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Linq.Expressions
Imports Brivorio.Extensions
Imports System.Web

Namespace Database
''' <summary>
''' boxModel carries IsPrimaryKey, but this class has no GetBy lookup, and rows are read by querying
''' Table directly.
''' </summary>
<Global.System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.CommandeWebConfigBoite")> _
Public Class CommandeWebConfigBoite

#Region " Base Code "
    Private _boxModel As String
    Private _length As Decimal
    Private _innerLength As Decimal
    Private _width As Decimal
    Private _innerWidth As Decimal
    Private _height As Decimal
    Private _innerHeight As Decimal
    Private _weight As Decimal
    Private _maxAcceptedWeight As Decimal

    Public Sub New()

    End Sub
   
    ''' <summary>
    ''' Because boxModel is the identity of a tracked record, LINQ to SQL rejects a change to it on
    ''' a loaded record. To rename a model, delete the old row and insert a new one. A blank value
    ''' stays an empty string rather than Nothing.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="boxModel", Storage:="_boxModel", CanBeNull:=False, IsPrimaryKey:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property boxModel() As String
        Get
            Return Me._boxModel
        End Get
        Set(ByVal value As String)
            Me._boxModel = value
        End Set
    End Property


    ''' <summary>
    ''' No check ties the inner sizes to the outer ones or weight to maxAcceptedWeight. Each
    ''' property stores whatever is assigned, so any such rule has to be kept by the caller. A NULL
    ''' in any of these columns would make loading fail.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="length", Storage:="_length", CanBeNull:=False)> _
    Public Property length() As Decimal
        Get
            Return Me._length
        End Get
        Set(ByVal value As Decimal)
            Me._length = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="innerLength", Storage:="_innerLength", CanBeNull:=False)> _
    Public Property innerLength() As Decimal
        Get
            Return Me._innerLength
        End Get
        Set(ByVal value As Decimal)
            Me._innerLength = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="width", Storage:="_width", CanBeNull:=False)> _
    Public Property width() As Decimal
        Get
            Return Me._width
        End Get
        Set(ByVal value As Decimal)
            Me._width = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="innerWidth", Storage:="_innerWidth", CanBeNull:=False)> _
    Public Property innerWidth() As Decimal
        Get
            Return Me._innerWidth
        End Get
        Set(ByVal value As Decimal)
            Me._innerWidth = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="height", Storage:="_height", CanBeNull:=False)> _
    Public Property height() As Decimal
        Get
            Return Me._height
        End Get
        Set(ByVal value As Decimal)
            Me._height = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="innerHeight", Storage:="_innerHeight", CanBeNull:=False)> _
    Public Property innerHeight() As Decimal
        Get
            Return Me._innerHeight
        End Get
        Set(ByVal value As Decimal)
            Me._innerHeight = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="weight", Storage:="_weight", CanBeNull:=False)> _
    Public Property weight() As Decimal
        Get
            Return Me._weight
        End Get
        Set(ByVal value As Decimal)
            Me._weight = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="maxAcceptedWeight", Storage:="_maxAcceptedWeight", CanBeNull:=False)> _
    Public Property maxAcceptedWeight() As Decimal
        Get
            Return Me._maxAcceptedWeight
        End Get
        Set(ByVal value As Decimal)
            Me._maxAcceptedWeight = value
        End Set
    End Property


    Public Shared ReadOnly Property Table() As Global.System.Data.Linq.Table(Of CommandeWebConfigBoite)
        Get
            Return BrivorioDataContext.I.GetTable(Of CommandeWebConfigBoite)()
        End Get
    End Property

    ''' <summary>
    ''' Because boxModel is a caller-supplied string key, inserting a model that already exists
    ''' fails. The database reports a key violation on submit, or the context reports a duplicate
    ''' key if a record with that key is already tracked.
    ''' </summary>
    Public Sub Insert(Optional ByVal submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If (submit = True) Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(ByVal sender As Object)

    Public Sub Delete(Optional ByVal submit As Boolean = False)
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If (submit = True) Then Table.Context.SubmitChanges()
    End Sub
#End Region

End Class
End Namespace
