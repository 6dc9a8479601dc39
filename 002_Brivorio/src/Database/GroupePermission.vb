' Maps the GroupePermission link table. Its composite primary key, a group ID plus a permission ID
' string, pairs one group with one permission. The shared helpers test for a pair, queue an insert
' of one, or queue the deletion of one. None of them calls SubmitChanges, so the caller must
' submit on the BrivorioDataContext.I context for the change to take effect.
Imports Brivorio.Extensions
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Namespace Database
<Table(Name:="dramefen.dbo.GroupePermission")>
Public Class GroupePermission
    Private _FK_GroupeID As Integer

    <Column(Name:="FK_GroupeID", Storage:="_FK_GroupeID", IsPrimaryKey:=True, CanBeNull:=False)>
    Public Property FK_GroupeID() As Integer
        Get
            Return _FK_GroupeID
        End Get
        Set(value As Integer)
            _FK_GroupeID = value
        End Set
    End Property

    Private _FK_PermissionID As String

    <Column(Name:="FK_PermissionID", Storage:="_FK_PermissionID", IsPrimaryKey:=True, CanBeNull:=False)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property FK_PermissionID() As String
        Get
            Return _FK_PermissionID
        End Get
        Set(value As String)
            _FK_PermissionID = value
        End Set
    End Property

    Shared ReadOnly Property Table As Linq.Table(Of GroupePermission)
        Get
            Return BrivorioDataContext.I.GetTable(Of GroupePermission)()
        End Get
    End Property

    Public Shared Function Exists(FK_GroupeID As Integer, FK_PermissionID As String) As Boolean
        ' Any is translated into a SQL existence test, so no rows are loaded into memory. Inside
        ' the expression, And becomes a SQL AND.
        Return Table.Any(Function(g) g.FK_GroupeID = FK_GroupeID And g.FK_PermissionID = FK_PermissionID)
    End Function

    Public Shared Sub Insert(FK_GroupeID As Integer, FK_PermissionID As String)
        ' Builds a new object and queues it, returning nothing. The caller therefore has no handle
        ' on the queued row.
        Table.InsertOnSubmit(New GroupePermission With {
            .FK_GroupeID = FK_GroupeID,
            .FK_PermissionID = FK_PermissionID
        })
    End Sub

    Public Shared Sub Delete(FK_GroupeID As Integer, FK_PermissionID As String)
        ' First loads the matching row into the context, and DeleteOnSubmit then marks it. If the
        ' pair is absent, First throws InvalidOperationException and nothing is queued.
        Table.DeleteOnSubmit(Table.First(Function(g) g.FK_GroupeID = FK_GroupeID And g.FK_PermissionID = FK_PermissionID))
    End Sub
End Class
End Namespace
