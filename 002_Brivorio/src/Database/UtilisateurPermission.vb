' Maps the UtilisateurPermission table, whose rows pair a user ID with a permission ID, and offers
' shared helpers to test, queue an insert of, or queue a delete of one pairing. Each helper works
' through the table from BrivorioDataContext.I, so inserts and deletes stay pending until
' SubmitChanges runs on that context.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database
<Table(Name:="dramefen.dbo.UtilisateurPermission")>
Public Class UtilisateurPermission

    ''' <summary>
    ''' Together with FK_PermissionID this forms the composite primary key, so one user can hold a
    ''' given permission at most once.
    ''' </summary>
    <Column(Name:="FK_UtilisateurID", Storage:="_FK_UtilisateurID", IsPrimaryKey:=True, CanBeNull:=False)>
    Public Property FK_UtilisateurID As Integer

    <Column(Name:="FK_PermissionID", Storage:="_FK_PermissionID", IsPrimaryKey:=True, CanBeNull:=False)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property FK_PermissionID As String

#Region " Static "

    Public Shared ReadOnly Property Table As Table(Of UtilisateurPermission)
        Get
            Return BrivorioDataContext.I.GetTable(Of UtilisateurPermission)()
        End Get
    End Property

    Public Shared Function Exists(FK_UtilisateurID As Integer, FK_PermissionID As String) As Boolean
        ' Runs as a query on the database, so queued but unsubmitted inserts are not seen.
        Return Table.Any(Function(u) u.FK_UtilisateurID = FK_UtilisateurID AndAlso u.FK_PermissionID = FK_PermissionID)
    End Function

    Public Shared Sub Insert(FK_UtilisateurID As Integer, FK_PermissionID As String)
        ' Only queues the row; inserting a pair that already exists fails when the changes are
        ' submitted, on the duplicate key.
        Table.InsertOnSubmit(New UtilisateurPermission With {.FK_UtilisateurID = FK_UtilisateurID, .FK_PermissionID = FK_PermissionID})
    End Sub

    Public Shared Sub Delete(FK_UtilisateurID As Integer, FK_PermissionID As String)
        ' First throws InvalidOperationException when no row matches, so check with Exists
        ' beforehand.
        Table.DeleteOnSubmit(Table.First(Function(u) u.FK_UtilisateurID = FK_UtilisateurID AndAlso u.FK_PermissionID = FK_PermissionID))
    End Sub

#End Region

End Class
End Namespace
