Imports Brivorio.Database
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.CompilerServices

Namespace Database

    ''' <summary>
    ''' Maps each row of the Utilisateur table to this class through LINQ to SQL attributes. The
    ''' shared members query and change that table, and the instance members add login, admin and
    ''' permission checks.
    ''' </summary>
    <Table(Name:="dramefen.dbo.Utilisateur")> _
    Public Class Utilisateur
        Private _ID As Integer

        ''' <summary>
        ''' The database generates this key, so a new instance keeps ID 0 until SubmitChanges writes
        ''' the row and LINQ to SQL reads the generated value back.
        ''' </summary>
        <Column(Storage:="_ID", Name:="ID", CanBeNull:=False, IsPrimaryKey:=True, IsDbGenerated:=True)> _
        Public Property ID() As Integer
            Get
                Return Me._ID
            End Get
            Set(ByVal value As Integer)
                Me._ID = value
            End Set
        End Property

        Private _IDComptable As String

        <Column(Storage:="_IDComptable", Name:="IDComptable", CanBeNull:=True)> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property IDComptable() As String
            Get
                Return Me._IDComptable
            End Get
            Set(ByVal value As String)
                Me._IDComptable = value
            End Set
        End Property

        Private _Numero As String

        ''' <summary>
        ''' Numero also serves as the active flag: Actif, Login and IsOnlyAdmin treat Nothing as
        ''' inactive.
        ''' </summary>
        <Column(Storage:="_Numero", Name:="Numero", CanBeNull:=True)> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Numero() As String
            Get
                Return Me._Numero
            End Get
            Set(ByVal value As String)
                Me._Numero = value
            End Set
        End Property

        Private _Nom As String

        <Column(Storage:="_Nom", Name:="Nom", CanBeNull:=False)> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Nom() As String
            Get
                Return Me._Nom
            End Get
            Set(ByVal value As String)
                Me._Nom = value
            End Set
        End Property

        Private _Admin As Boolean

        <Column(Storage:="_Admin", Name:="Admin", CanBeNull:=False)> _
        Public Property Admin() As Boolean
            Get
                Return Me._Admin
            End Get
            Set(ByVal value As Boolean)
                Me._Admin = value
            End Set
        End Property

        Private _MotDePasse As System.Data.Linq.Binary

        <Column(Storage:="_MotDePasse", Name:="MotDePasse", CanBeNull:=True)> _
        Public Property MotDePasse() As System.Data.Linq.Binary
            Get
                Return Me._MotDePasse
            End Get
            Set(ByVal value As System.Data.Linq.Binary)
                Me._MotDePasse = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing means the user has no superior, and it is where IsSuperiorOf stops climbing.
        ''' </summary>
        Private _FK_SuperiorID As System.Nullable(Of Integer)

        <Column(Storage:="_FK_SuperiorID", Name:="FK_SuperiorID", CanBeNull:=True)> _
        Public Property FK_SuperiorID() As System.Nullable(Of Integer)
            Get
                Return Me._FK_SuperiorID
            End Get
            Set(ByVal value As System.Nullable(Of Integer))
                Me._FK_SuperiorID = value
            End Set
        End Property

        Private _FK_MembreID As System.Guid

        <Column(Storage:="_FK_MembreID", Name:="FK_MembreID", CanBeNull:=False)> _
        Public Property FK_MembreID() As System.Guid
            Get
                Return Me._FK_MembreID
            End Get
            Set(ByVal value As System.Guid)
                Me._FK_MembreID = value
            End Set
        End Property

        Private _DateCreation As Date
        <Column(Storage:="_DateCreation", Name:="DateCreation", CanBeNull:=False)>
        Public Property DateCreation As Date
            Get
                Return Me._DateCreation
            End Get
            Set(value As Date)
                Me._DateCreation = value
            End Set
        End Property

        ''' <summary>
        ''' Every query, insert and delete in this class goes through this property, so they all
        ''' share the context whose SubmitChanges Insert and Delete call.
        ''' </summary>
        Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of Utilisateur)
            Get
                Return BrivorioDataContext.I.GetTable(Of Utilisateur)()
            End Get
        End Property

        Public Shared Function GetByID(ByVal ID As Integer) As Utilisateur
            Return Table.FirstOrDefault(Function(u) u.ID = ID)
        End Function

        Public Shared Function GetByFK_MembreID(ByVal FK_MembreID As Guid) As Utilisateur
            Return Table.FirstOrDefault(Function(u) u.FK_MembreID = FK_MembreID)
        End Function

        ''' <summary>
        ''' Only queues the row. With submit True, SubmitChanges also sends every other change
        ''' already pending on the context, not just this insert.
        ''' </summary>
        Public Sub Insert(Optional ByVal submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

        Public Event Deleting(ByVal sender As Object)

        Public Sub Delete(Optional ByVal submit As Boolean = False)
            ' The event is raised before the row is queued, so Me_Deleting can first queue
            ' deletion of this user's link rows. A submit True call then sends those rows in the
            ' same SubmitChanges.
            RaiseEvent Deleting(Me)

            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

        Public Shared ReadOnly Property Super As Utilisateur
            Get
                Return _Super
            End Get
        End Property

        ''' <summary>
        ''' An in-memory account that is never loaded from the table. GetByID2 returns it for ID 0
        ''' and GetByNumero for "SUPER_NUMERO", with no query. Because its Numero is set, Actif is
        ''' True and Login accepts it.
        ''' </summary>
        Private Shared _Super As Utilisateur = New Utilisateur With {.ID = 0, .Admin = True, .Numero = "SUPER_NUMERO", .MotDePasse = New Byte(19) {}, .Nom = "ADMIN", .FK_MembreID = Guid.Empty, .DateCreation = Date.MinValue}

        Public Sub New()
            DateCreation = SqlTypes.SqlDateTime.MinValue
            DateCreation = Now
        End Sub

        Public ReadOnly Property Actif As Boolean
            Get
                Return Not Numero Is Nothing
            End Get
        End Property

        Public Shared Function GetByID2(ByVal id As Integer) As Utilisateur
            ' This check runs before the database lookup, so ID 0 resolves to Super whatever the
            ' table holds; GetByID alone never returns Super.
            If id = Super.ID Then
                Return Super
            Else
                Return GetByID(id)
            End If
        End Function

        Public Shared Function GetByNumero(ByVal numero As String) As Utilisateur
            If numero = Super.Numero Then
                Return Super
            Else
                Return Table.FirstOrDefault(Function(u) u.Numero = numero)
            End If
        End Function

        Public Shared Function Login(Numero As String,
                            Optional ByRef utilisateur As Utilisateur = Nothing
                            ) As Boolean
            ' The found user goes back through the ByRef argument even when inactive. Callers can
            ' then tell a missing user (Nothing) from an inactive one (a user with result False).
            utilisateur = GetByNumero(Numero)

            If utilisateur Is Nothing Then Return False
            Return utilisateur.Actif
        End Function

        Public Function IsOnlyAdmin() As Boolean
            If Not Actif Then Return False
            If Not Admin Then Return False

            ' True when every row is either this user or not an active admin. Example: row 1 is an
            ' admin with Numero "A" and row 2 is an admin with no Numero, so user 1 is the only
            ' admin.
            Return Table.All(Function(u) u.ID = Me.ID Or
                                         Not (u.Numero IsNot Nothing And u.Admin))
        End Function

        ''' <summary>
        ''' Deferred query that filters on Admin alone, so admins without a Numero are included.
        ''' Users with no matching Membre row drop out of the inner join.
        ''' </summary>
        Public Shared Function GetAdminCourriels() As IQueryable(Of String)
            Return From u In Table
                   Where u.Admin
                   Join m In Membre.Table On u.FK_MembreID Equals m.MembreID
                   Select m.Courriel
        End Function

        ''' <summary>
        ''' Climbs the superior chain with one database query per level. Example: C's superior is 2
        ''' and user 2's superior is 1. For user 1, 2 does not match, so user 2 is loaded, and its
        ''' superior 1 matches, giving True.
        ''' </summary>
        Public Function IsSuperiorOf(other As Utilisateur) As Boolean
            If other.FK_SuperiorID Is Nothing Then
                Return False
            End If
            If other.FK_SuperiorID.Value = ID Then
                Return True
            End If

            Return IsSuperiorOf(GetByID(other.FK_SuperiorID.Value))
        End Function

        ''' <summary>
        ''' Only queues the deletions, so they go out with the next SubmitChanges together with the
        ''' user row.
        ''' </summary>
        Private Sub Me_Deleting() Handles Me.Deleting
            UtilisateurGroupe.Table.DeleteAllOnSubmit(
                From ug In UtilisateurGroupe.Table
                Where ug.FK_UtilisateurID = Me.ID
            )
            UtilisateurPermission.Table.DeleteAllOnSubmit(
                From up In UtilisateurPermission.Table
                Where up.FK_UtilisateurID = Me.ID
            )
        End Sub

        ''' <summary>
        ''' Deferred query that runs again on each enumeration and calls Groupe.GetByID once per
        ''' link row.
        ''' </summary>
        Public ReadOnly Property Groupes As IEnumerable(Of Groupe)
            Get
                Return From ug In UtilisateurGroupe.Table
                       Where ug.FK_UtilisateurID = Me.ID
                       Select Groupe.GetByID(ug.FK_GroupeID)
            End Get
        End Property
        Public ReadOnly Property PermissionsExplicit As IEnumerable(Of Permission)
            Get
                Return From up In UtilisateurPermission.Table
                       Where up.FK_UtilisateurID = Me.ID
                       Select Permission.GetByID(up.FK_PermissionID)
            End Get
        End Property

        ''' <summary>
        ''' These overloads only pass permission.ID on, so the permission must not be Nothing.
        ''' </summary>
        Public Function HasPermissionExplicit(ByVal permission As Permission) As Boolean
            Return HasPermissionExplicit(permission.ID)
        End Function
        Public Function HasPermissionImplicit(ByVal permission As Permission) As Boolean
            Return HasPermissionImplicit(permission.ID)
        End Function
        Public Function HasPermission(ByVal permission As Permission) As Boolean
            Return HasPermission(permission.ID)
        End Function
        Public Function HasPermissionExplicit(ByVal permissionID As String) As Boolean
            Return UtilisateurPermission.Exists(ID, permissionID)
        End Function
        Public Function HasPermissionImplicit(ByVal permissionID As String) As Boolean
            ' Admin returns True without looking at groups; otherwise any single group that grants
            ' the permission is enough.
            Return Admin OrElse Me.Groupes.Any(Function(g) GroupePermission.Exists(g.ID, permissionID))
        End Function
        Public Function HasPermission(ByVal permissionID As String) As Boolean
            ' The implicit check runs first, so admins never reach the per-user explicit check.
            Return HasPermissionImplicit(permissionID) OrElse HasPermissionExplicit(permissionID)
        End Function

    End Class

End Namespace
