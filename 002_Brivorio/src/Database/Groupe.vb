' Maps rows of dramefen.dbo.Groupe and ties each group, by its ID, to rows in the GroupePermission
' and UtilisateurGroupe link tables. Reading Permissions resolves a group's links into Permission
' objects. The parameterless Delete queues the group row together with every link row that points
' at it. As in the other entity classes, all work goes through the BrivorioDataContext.I context,
' and nothing reaches the database until SubmitChanges runs.
Imports System.ComponentModel.DataAnnotations
Imports Brivorio.Extensions
Imports System.Data.Linq.Mapping
Imports System.Data.SqlTypes
Namespace Database
<Table(Name:="dramefen.dbo.Groupe")>
Public Class Groupe

    Public Sub New()
        ' SqlDateTime.MinValue is the lowest value SQL Server's datetime type accepts. Starting
        ' there means a new group never carries the Date default, which lies below that range.
        DateCreation = CType(SqlDateTime.MinValue, Date)
    End Sub

    Private _ID As Integer

    <Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)>
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value
        End Set
    End Property

    Private _Nom As String

    ''' <summary>
    ''' CanBeNull False means a group left with Nom as Nothing is rejected when it is submitted.
    ''' </summary>
    <Column(Name:="Nom", Storage:="_Nom", CanBeNull:=False)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Nom() As String
        Get
            Return _Nom
        End Get
        Set(value As String)
            _Nom = value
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

    Private _DateCreation As Date

    <Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=False)>
    Public Property DateCreation() As Date
        Get
            Return _DateCreation
        End Get
        Set(value As Date)
            _DateCreation = value
        End Set
    End Property

    Shared ReadOnly Property Table As Linq.Table(Of Groupe)
        Get
            Return BrivorioDataContext.I.GetTable(Of Groupe)()
        End Get
    End Property

    Public Shared Function GetByID(ID As Integer) As Groupe
        Return Table.FirstOrDefault(Function(g) g.ID = ID)
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub

    Public Event Deleting(sender As Object)

    ''' <summary>
    ''' Only this overload raises Deleting. It queues the group row alone and leaves link rows that
    ''' still hold its ID.
    ''' </summary>
    Public Sub Delete(Optional submit As Boolean = False)
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub

    ReadOnly Property Permissions() As IEnumerable(Of Permission)
        Get
            ' The link filter runs as SQL, and AsEnumerable moves the rest into memory. There,
            ' each permission ID costs one Permission.GetByID lookup, and IDs without a matching
            ' Permission are dropped. For example, links "a" and "b" where only "a" exists yield
            ' one item. The query is lazy, so it runs again on every enumeration.
            Return GroupePermission.Table.Where(Function(gp) gp.FK_GroupeID = Me.ID).Select(Function(gp) gp.FK_PermissionID).AsEnumerable.Select(AddressOf Permission.GetByID).Where(Function(p) p IsNot Nothing)
        End Get
    End Property

    ''' <summary>
    ''' A call with no arguments binds to this overload rather than the optional-parameter one. It
    ''' raises no Deleting event and does not submit. The caller must call SubmitChanges, which then
    ''' removes the group and its link rows together.
    ''' </summary>
    Public Sub Delete()
        Table.DeleteOnSubmit(Me)
        UtilisateurGroupe.Table.DeleteAllOnSubmit(UtilisateurGroupe.Table.Where(Function(ug) ug.FK_GroupeID = Me.ID))
        GroupePermission.Table.DeleteAllOnSubmit(GroupePermission.Table.Where(Function(gp) gp.FK_GroupeID = Me.ID))
    End Sub
End Class
End Namespace
