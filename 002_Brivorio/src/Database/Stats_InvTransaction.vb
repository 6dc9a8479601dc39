' Adds LINQ to SQL insert and delete helpers to the Stats_InvTransaction entity, queuing changes
' on a shared context and optionally submitting them.
Imports System.Data.Linq

Namespace Database
Partial Public Class Stats_InvTransaction

    Public Shared ReadOnly Property Table As Table(Of Stats_InvTransaction)
        Get
            Return Context.BrivorioDB.GetTable(Of Stats_InvTransaction)()
        End Get
    End Property
    Public Sub Insert(Optional submit As Boolean = False)
        Stats_InvTransaction.Table.InsertOnSubmit(Me)
        ' Submitting flushes every pending change on the context, not only this row.
        If submit Then
            Stats_InvTransaction.Table.Context.SubmitChanges()
        End If
    End Sub

    Public Event Deleting(sender As Object)
    Public Sub Delete(Optional submit As Boolean = False)
        ' Handlers run before the delete is queued.
        RaiseEvent Deleting(Me)
        Stats_InvTransaction.Table.DeleteOnSubmit(Me)
        If submit Then
            Stats_InvTransaction.Table.Context.SubmitChanges()
        End If
    End Sub

End Class
End Namespace
