Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database
<Table(Name:="dramefen.dbo.NumeroTransaction")>
Public Class NumeroTransaction

  <Column(Name:="ProchainNumero", Storage:="_ProchainNumero", CanBeNull:=False)>
  Public Property ProchainNumero As Integer

  Public Shared ReadOnly Property Table As Table(Of NumeroTransaction)
    Get
      Return BrivorioDataContext.I.GetTable(Of NumeroTransaction)
    End Get
  End Property

  ''' <summary>
  ''' Without submit the row is only queued. The next SubmitChanges on the shared context writes it,
  ''' along with any other pending changes.
  ''' </summary>
  Public Sub Insert(Optional submit As Boolean = False)
    Table.InsertOnSubmit(Me)
    If (submit) Then
      Table.Context.SubmitChanges()
    End If
  End Sub

  ''' <summary>
  ''' Raised when the object is being deleted as a result of calling Delete.
  ''' Useful for archiving purposes.
  ''' </summary>
  Public Event Deleting(sender As Object)

  Public Sub Delete(Optional submit As Boolean = False)
    ' Deleting fires before the row is queued for removal, so handlers can still read
    ' ProchainNumero. A throwing handler cancels the delete.
    RaiseEvent Deleting(Me)
    Table.DeleteOnSubmit(Me)
    If (submit) Then
      Table.Context.SubmitChanges()
    End If
  End Sub

End Class
End Namespace
