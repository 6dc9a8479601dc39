Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database
<Table(Name:="dramefen.dbo.Numbers")>
Public Class Numbers

  ''' <summary>
  ''' n is the only mapped column, and it is nullable. It is marked as the primary key.
  ''' </summary>
  <Column(Name:="n", Storage:="_n", CanBeNull:=True, IsPrimaryKey:=True)>
  Public Property n As Integer?

  Public Shared ReadOnly Property Table As Table(Of Numbers)
    Get
      Return BrivorioDataContext.I.GetTable(Of Numbers)
    End Get
  End Property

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
    ' Listeners are notified first, so they can still read n. An exception from a handler prevents
    ' DeleteOnSubmit.
    RaiseEvent Deleting(Me)
    Table.DeleteOnSubmit(Me)
    If (submit) Then
      Table.Context.SubmitChanges()
    End If
  End Sub

End Class
End Namespace
