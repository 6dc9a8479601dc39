' Maps each row of the table named in the attribute to one object and reaches that table through
' GetTable on BrivorioDataContext. Insert and Delete only queue a change on that context unless
' submit is True, so callers batching several rows must call SubmitChanges themselves.
Namespace Database

  ''' <summary>
  ''' BalanceLog declares all of its columns together as the primary key; every other mapping
  ''' is by the column name in the Name argument.
  ''' </summary>
  <System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.BalanceLog")>
  Public Class BalanceLog

    ''' <summary>
    ''' Storage names the backing field VB creates for an auto-property, so LINQ to SQL reads and
    ''' writes that field directly, and renaming the property breaks the mapping.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Name:="FK_BalanceID", Storage:="_FK_BalanceID", CanBeNull:=False, IsPrimaryKey:=True)>
      Public Property FK_BalanceID As Guid

    <System.Data.Linq.Mapping.Column(Name:="Operateur", CanBeNull:=False, Storage:="_Operateur", IsPrimaryKey:=True), System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
      Public Property Operateur As String

    <System.Data.Linq.Mapping.Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False, IsPrimaryKey:=True)>
      Public Property Statut As Byte

    ''' <summary>
    ''' Starts at SqlDateTime's minimum because Date's own default lies below the SqlDateTime range
    ''' and would fail on submit if left unset.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=False, IsPrimaryKey:=True)>
      Public Property DateCreation As Date = SqlTypes.SqlDateTime.MinValue.Value

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of BalanceLog)
      Get
        Return BrivorioDataContext.I.GetTable(Of BalanceLog)()
      End Get
    End Property

    Public Sub Insert(Optional submit As Boolean = False)
      Table.InsertOnSubmit(Me)
      If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
      ' Handlers run before the delete is queued, so one that throws leaves nothing queued.
      RaiseEvent Deleting(Me)
      Table.DeleteOnSubmit(Me)
      If submit Then Table.Context.SubmitChanges()
    End Sub

  End Class

End Namespace
