' Maps one payment line of a transaction to a LINQ to SQL entity, keyed by its own Guid and linked
' to its transaction by FK_TransactionID. Lookups go through the shared table. Insert and Delete
' queue changes that reach the database only on a SubmitChanges, either through submit True or
' through a later call elsewhere.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Namespace Database
<Table(Name:="dramefen.dbo.PaiementTransaction")>
Public Class PaiementTransaction

  <Column(Name:="PaiementTransactionID", Storage:="_PaiementTransactionID", IsPrimaryKey:=True, CanBeNull:=False)>
  Public Property PaiementTransactionID As Guid

  <Column(Name:="FK_TransactionID", Storage:="_FK_TransactionID", CanBeNull:=False)>
  Public Property FK_TransactionID As Guid

  <Column(Name:="ModePaiement", Storage:="_ModePaiement", CanBeNull:=False)>
  Public Property ModePaiement As Byte

  <Column(Name:="MontantPaiement", Storage:="_MontantPaiement", CanBeNull:=False)>
  Public Property MontantPaiement As Double

  <Column(Name:="CertificatID", Storage:="_CertificatID", CanBeNull:=True)>
  Public Property CertificatID As Guid?

  ''' <summary>
  ''' DisplayFormat affects only UI binding that reads data annotations, where it keeps an empty
  ''' string as empty rather than Nothing. LINQ to SQL stores whatever the property holds.
  ''' </summary>
  <Column(Name:="FK_CarteCadeauID", Storage:="_FK_CarteCadeauID", CanBeNull:=True)>
  <DisplayFormat(ConvertEmptyStringToNull:=False)>
  Public Property FK_CarteCadeauID As String

  Public Shared ReadOnly Property Table As Table(Of PaiementTransaction)
    Get
      Return BrivorioDataContext.I.GetTable(Of PaiementTransaction)
    End Get
  End Property

  Public Shared Function GetByPaiementTransactionID(PaiementTransactionID As Guid) As PaiementTransaction
    ' FirstOrDefault becomes a single-row query and returns Nothing when no payment has this ID.
    Return Table.FirstOrDefault(Function(p) p.PaiementTransactionID = PaiementTransactionID)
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
