' Maps rows of the table named in the attribute, keyed by CarteCadeauID and linked to an item
' transaction through FK_ItemTransactionID. GetByCarteCadeauID reads one row through the shared
' Table, while Insert and Delete queue changes and submit them only when asked.
Namespace Database

  <System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.CarteCadeau")>
  Public Class CarteCadeau

    <System.Data.Linq.Mapping.Column(IsPrimaryKey:=True, Name:="CarteCadeauID", Storage:="_CarteCadeauID", CanBeNull:=False)>
      Public Property CarteCadeauID As Guid

    <System.Data.Linq.Mapping.Column(Name:="FK_ItemTransactionID", Storage:="_FK_ItemTransactionID", CanBeNull:=False)>
      Public Property FK_ItemTransactionID As Guid

    <System.Data.Linq.Mapping.Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False)>
      Public Property Statut As Byte

    ''' <summary>
    ''' Defaults to SqlDateTime's minimum so a new row left unset still fits the mapped range when
    ''' submitted.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Name:="Version", Storage:="_Version", CanBeNull:=False)>
      Public Property Version As Date = SqlTypes.SqlDateTime.MinValue.Value

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of CarteCadeau)
      Get
        Return BrivorioDataContext.I.GetTable(Of CarteCadeau)()
      End Get
    End Property

    Public Shared Function GetByCarteCadeauID(CarteCadeauID As Guid) As CarteCadeau
      ' Returns Nothing when no row has this key; the key is unique, so there is at most one
      ' match.
      Return (From c In Table Where c.CarteCadeauID = CarteCadeauID).FirstOrDefault
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
      Table.InsertOnSubmit(Me)
      If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
      RaiseEvent Deleting(Me)
      Table.DeleteOnSubmit(Me)
      If submit Then Table.Context.SubmitChanges()
    End Sub

  End Class

End Namespace
