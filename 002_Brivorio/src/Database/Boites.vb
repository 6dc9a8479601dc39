' Maps the single-column table named in the attribute, where Numero is the whole key, with the
' same queue-then-optionally-submit Insert and Delete as the other classes here.
Namespace Database

  <System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.Boites")>
  Public Class Boites

    <System.Data.Linq.Mapping.Column(Name:="Numero", Storage:="_Numero", CanBeNull:=True, IsPrimaryKey:=True), System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
      Public Property Numero As String

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of Boites)
      Get
        Return BrivorioDataContext.I.GetTable(Of Boites)()
      End Get
    End Property

    Public Sub Insert(Optional submit As Boolean = False)
      Table.InsertOnSubmit(Me)
      If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(sender As Object)

    ''' <summary>
    ''' With submit left False the row stays queued until something calls SubmitChanges on the
    ''' shared context.
    ''' </summary>
    Public Sub Delete(Optional submit As Boolean = False)
      RaiseEvent Deleting(Me)
      Table.DeleteOnSubmit(Me)
      If submit Then Table.Context.SubmitChanges()
    End Sub

  End Class

End Namespace
