' Maps one row of the ExtensionAssembly table through LINQ to SQL: a stored assembly's bytes, its
' name, an optional install ID, an update flag, a version date and an optional install version.
' The shared Table property fetches the table again on every access, and every lookup and write
' goes through it. GetByID, GetByName and GetByInstallID return the first matching row, or Nothing
' when none matches. Insert and Delete only queue a change unless submit is True, so otherwise the
' caller must call SubmitChanges on the context later.
Imports System.Data.SqlTypes
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database
<Global.System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.ExtensionAssembly")> _
Public Class ExtensionAssembly

    Private _ID As Integer

    Private _InstallID As Global.System.Nullable(Of Integer)

    Private _Name As String

    Private _Content As Binary

    Private _Update As Boolean

    Private _Version As Date

    Private _InstallVersion As String

    ''' <summary>
    ''' The database assigns this key on insert, so a new object reads 0 here until its insert is
    ''' submitted.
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
    ''' Nullable because a row may have no install; GetByInstallID skips such rows.
    ''' </summary>
    <Column(Storage:="_InstallID", Name:="InstallID", CanBeNull:=True)> _
    Public Property InstallID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._InstallID
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me._InstallID = value
        End Set
    End Property

    <Column(Storage:="_Name", Name:="Name", CanBeNull:=False)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(value As String)
            Me._Name = value
        End Set
    End Property

    <Column(Storage:="_Content", Name:="Content", CanBeNull:=False)> _
    Public Property Content() As Binary
        Get
            Return Me._Content
        End Get
        Set(value As Binary)
            Me._Content = value
        End Set
    End Property

    <Column(Storage:="_Update", Name:="Update", CanBeNull:=False)>
    Public Property Update() As Boolean
        Get
            Return Me._Update
        End Get
        Set(value As Boolean)
            Me._Update = value
        End Set
    End Property

    <Column(Storage:="_Version", Name:="Version", CanBeNull:=False)>
    Public Property Version() As Date
        Get
            Return Me._Version
        End Get
        Set(value As Date)
            Me._Version = value
        End Set
    End Property

    <Column(Storage:="_InstallVersion", Name:="InstallVersion", CanBeNull:=True)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property InstallVersion() As String
        Get
            Return Me._InstallVersion
        End Get
        Set(value As String)
            Me._InstallVersion = value
        End Set
    End Property

    Public Shared ReadOnly Property Table As Table(Of ExtensionAssembly)
        Get
            Return BrivorioDataContext.I.GetTable(Of ExtensionAssembly)()
        End Get
    End Property

    Public Shared Function GetByID(ID As Integer) As ExtensionAssembly
        ' ID is the primary key, so at most one row can match.
        Return Table.FirstOrDefault(Function(e) e.ID = ID)
    End Function

    Public Shared Function GetByName(Name As String) As ExtensionAssembly
        ' Name carries no uniqueness constraint here, and no OrderBy is given, so if two rows
        ' share a name, which one is returned is not defined.
        Return Table.FirstOrDefault(Function(e) e.Name = Name)
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        ' Queues the row only; with submit False, nothing reaches the database and ID stays 0
        ' until a later SubmitChanges.
        Table.InsertOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub

    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
        ' Handlers run before the delete is queued, and they run even when submit is False or the
        ' later submit fails.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub

    Public Sub New()
        ' A Date left at its default of 0001-01-01 is outside the range of SQL datetime, which
        ' starts at 1753-01-01, so an unset Version would make the insert fail.
        Me.Version = CType(SqlDateTime.MinValue, Date)
    End Sub

    Public Shared Function GetByInstallID(installID As Integer) As ExtensionAssembly
        ' The HasValue test keeps rows with a NULL InstallID out of the match; the whole predicate
        ' is translated into the SQL query.
        Return Table.FirstOrDefault(Function(e) e.InstallID.HasValue AndAlso e.InstallID.Value = installID)
    End Function

End Class
End Namespace
