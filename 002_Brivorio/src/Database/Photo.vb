' Maps a stored binary image and its Version date to a LINQ to SQL entity. The entity is read by
' ID and written through queued inserts and deletes on the shared context.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Data.SqlTypes

Namespace Database
<Table(Name:="dramefen.dbo.Photo")>
Public Class Photo

  Public Sub New()
    ' Version starts at the lowest SQL datetime value, so a new photo submitted without a version
    ' still fits a datetime column.
    Me.Version = CType(SqlDateTime.MinValue, Date)
  End Sub

  <Column(Name:="PhotoID", Storage:="_PhotoID", IsPrimaryKey:=True, CanBeNull:=False)>
  Public Property PhotoID As Guid

  <Column(Name:="Data", Storage:="_Data", CanBeNull:=False)>
  Public Property Data As Binary

  <Column(Name:="Version", Storage:="_Version", CanBeNull:=False)>
  Public Property Version As Date

  Public Shared ReadOnly Property Table As Table(Of Photo)
    Get
      Return BrivorioDataContext.I.GetTable(Of Photo)
    End Get
  End Property

  Public Shared Function GetByPhotoID(PhotoID As Guid) As Photo
    ' Returns Nothing when no photo matches. A photo the shared context already tracks comes back
    ' as that same instance.
    Return Table.FirstOrDefault(Function(p) p.PhotoID = PhotoID)
  End Function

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
    RaiseEvent Deleting(Me)
    Table.DeleteOnSubmit(Me)
    If (submit) Then
      Table.Context.SubmitChanges()
    End If
  End Sub

End Class
End Namespace
