' Maps one row of the ExtensionData table through LINQ to SQL: a string Key and Value pair tagged
' with a TypeName, tied to an assembly row by FK_AssemblyID and optionally to a Guid in
' FK_PosteID. No association is mapped, so the assembly link is a plain integer that this class
' neither loads nor checks. It uses the same pattern as ExtensionAssembly: a shared Table fetched
' on every access, a lookup by ID that returns Nothing when no row matches, and Insert and Delete
' that only queue their change unless submit is True.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database
<Global.System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.ExtensionData")> _
Public Class ExtensionData

    ''' <summary>
    ''' Each Storage value must name a private field below exactly, because LINQ to SQL reads and
    ''' writes those fields by name when it loads rows.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.Column(Storage:="_ID", Name:="ID", CanBeNull:=False, IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(value As Integer)
            Me._ID = value
        End Set
    End Property

    ''' <summary>
    ''' A non-nullable Integer, so a new row whose assembly is never set is written with 0.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.Column(Storage:="_FK_AssemblyID", Name:="FK_AssemblyID", CanBeNull:=False)>
    Public Property FK_AssemblyID() As Integer
        Get
            Return Me._FK_AssemblyID
        End Get
        Set(value As Integer)
            Me._FK_AssemblyID = value
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TypeName", Name:="TypeName", CanBeNull:=False), Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)> _
    Public Property TypeName() As String
        Get
            Return Me._TypeName
        End Get
        Set(value As String)
            Me._TypeName = value
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.Column(Storage:="_Key", Name:="Key", CanBeNull:=False)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Key() As String
        Get
            Return Me._Key
        End Get
        Set(value As String)
            Me._Key = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing here is written as NULL, leaving the row unattached to any Guid.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FK_PosteID", Name:="FK_PosteID", CanBeNull:=True)> _
    Public Property FK_PosteID() As Global.System.Nullable(Of Global.System.Guid)
        Get
            Return Me._FK_PosteID
        End Get
        Set(value As Global.System.Nullable(Of Global.System.Guid))
            Me._FK_PosteID = value
        End Set
    End Property

    ''' <summary>
    ''' ConvertEmptyStringToNull False keeps an empty Value as an empty string rather than turning
    ''' it into Nothing when the object is bound through data annotations.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.Column(Storage:="_Value", Name:="Value", CanBeNull:=False)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Value() As String
        Get
            Return Me._Value
        End Get
        Set(value As String)
            Me._Value = value
        End Set
    End Property

    Private _ID As Integer

    Private _FK_AssemblyID As Integer

    Private _TypeName As String

    Private _Key As String

    Private _FK_PosteID As Global.System.Nullable(Of Global.System.Guid)

    Private _Value As String

    Public Shared ReadOnly Property Table As Table(Of ExtensionData)
        Get
            Return BrivorioDataContext.I.GetTable(Of ExtensionData)()
        End Get
    End Property

    Public Shared Function GetByID(ID As Integer) As ExtensionData
        ' ID is the primary key, so at most one row matches.
        Return Table.FirstOrDefault(Function(e) e.ID = ID)
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        ' Queues only; the database-generated ID stays 0 until SubmitChanges runs.
        Table.InsertOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub

    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
        ' Raised before the delete is queued, so handlers see the row while it is still live,
        ' whether or not submit is True.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub
End Class
End Namespace
