' Maps one row of the price-change table to a LINQ to SQL entity and gives it helpers that go
' through the shared data context. Insert and Delete only queue the change on the shared table
' unless submit is True, so several entities can be written by one SubmitChanges call. Delete
' raises Deleting first, which lets handlers read the row before its removal is queued.
' SetUtilisateur runs a database command directly, outside that pending change set.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Data.SqlTypes

Namespace Database
''' <summary>
''' Maps price-change rows. ProduitID and DateModification are marked IsPrimaryKey, so LINQ to SQL
''' identifies a particular row by them together.
''' </summary>
<Table(Name:="dramefen.dbo.ModificationPrix")>
Public Class ModificationPrix

  Public Sub New()
    ' SqlDateTime.MinValue is the lowest value the SQL datetime type holds, and the default Date
    ' lies below it, so a new row left at the default could fail on submit. Because the date is
    ' also half of the key, two new rows for one ProduitID share this value until it is set.
    DateModification = CType(SqlDateTime.MinValue, Date)
  End Sub

  ''' <summary>
  ''' Storage names the auto-property's backing field, so LINQ to SQL reads and writes that field
  ''' directly when it materializes or saves rows.
  ''' </summary>
  <Column(Name:="ProduitID", Storage:="_ProduitID", CanBeNull:=False, IsPrimaryKey:=True)>
  Public Property ProduitID As Guid

  <Column(Name:="FK_UtilisateurID", Storage:="_FK_UtilisateurID", CanBeNull:=True)>
  Public Property FK_UtilisateurID As Integer?

  <Column(Name:="IsNew", Storage:="_IsNew", CanBeNull:=False)>
  Public Property IsNew As Boolean

  <Column(Name:="Prix", Storage:="_Prix", CanBeNull:=False)>
  Public Property Prix As Double

  <Column(Name:="PctFournisseur", Storage:="_PctFournisseur", CanBeNull:=False)>
  Public Property PctFournisseur As Double

  <Column(Name:="PctBPT", Storage:="_PctBPT", CanBeNull:=False)>
  Public Property PctBPT As Double

  <Column(Name:="CoutCaisse", Storage:="_CoutCaisse", CanBeNull:=False)>
  Public Property CoutCaisse As Double

  <Column(Name:="PctFournisseurCaisse", Storage:="_PctFournisseurCaisse", CanBeNull:=False)>
  Public Property PctFournisseurCaisse As Double

  <Column(Name:="PctBPTCaisse", Storage:="_PctBPTCaisse", CanBeNull:=False)>
  Public Property PctBPTCaisse As Double

  <Column(Name:="BPT", Storage:="_BPT", CanBeNull:=False)>
  Public Property BPT As Boolean

  <Column(Name:="QtePrixPaquet", Storage:="_QtePrixPaquet", CanBeNull:=False)>
  Public Property QtePrixPaquet As Short

  <Column(Name:="RabaisPrixPaquet", Storage:="_RabaisPrixPaquet", CanBeNull:=False)>
  Public Property RabaisPrixPaquet As Double

  <Column(Name:="QteParMesure", Storage:="_QteParMesure", CanBeNull:=False)>
  Public Property QteParMesure As Double

  <Column(Name:="QteMesure", Storage:="_QteMesure", CanBeNull:=False)>
  Public Property QteMesure As Double

  <Column(Name:="Multiple", Storage:="_Multiple", CanBeNull:=False)>
  Public Property Multiple As Double

  <Column(Name:="MultipleAchat", Storage:="_MultipleAchat", CanBeNull:=False)>
  Public Property MultipleAchat As Short

  <Column(Name:="FK_LocalisationID", Storage:="_FK_LocalisationID", CanBeNull:=True)>
  Public Property FK_LocalisationID As Integer?

  <Column(Name:="DateModification", Storage:="_DateModification", CanBeNull:=False, IsPrimaryKey:=True)>
  Public Property DateModification As Date

  Public Shared ReadOnly Property Table As Table(Of ModificationPrix)
    Get
      ' Every table comes from the shared BrivorioDataContext.I, so all entities share one change
      ' set.
      Return BrivorioDataContext.I.GetTable(Of ModificationPrix)
    End Get
  End Property

  Public Sub Insert(Optional submit As Boolean = False)
    ' This only queues the insert. With submit False, the row is written by whatever later
    ' SubmitChanges runs on the shared context, together with every other pending change.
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
    ' Deleting is raised before DeleteOnSubmit and whatever the value of submit, so handlers still
    ' see the row attached. An exception in a handler stops the delete from being queued.
    RaiseEvent Deleting(Me)
    Table.DeleteOnSubmit(Me)
    If (submit) Then
      Table.Context.SubmitChanges()
    End If
  End Sub

  Public Shared Sub SetUtilisateur(utilisateurID As Integer)
    ' ExecuteCommand turns {0} into a SQL parameter and runs at once, without waiting for
    ' SubmitChanges. It goes through Context.BrivorioDB rather than the Table property's context.
    Context.BrivorioDB.ExecuteCommand("ModificationPrix_SetUtilisateur {0}", utilisateurID)
  End Sub

End Class
End Namespace
