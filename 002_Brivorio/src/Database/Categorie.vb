' Maps rows of the table named in the attribute, each with French and English descriptions, a web
' link and an optional FK_CompteAchatID. GetByID looks a row up by its database-generated key, and
' Insert and Delete queue changes on the shared context.
Namespace Database

  <System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.Categorie")>
  Public Class Categorie

    ''' <summary>
    ''' IsDbGenerated lets the database assign ID: a new Categorie keeps ID 0 until SubmitChanges,
    ''' when LINQ to SQL reads the assigned value back, so GetByID can find it only after submit.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Name:="ID", IsPrimaryKey:=True, IsDbGenerated:=True, Storage:="_ID", CanBeNull:=False)>
    Public Property ID As Integer

    <System.Data.Linq.Mapping.Column(Name:="Description", Storage:="_Description", CanBeNull:=False)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Description As String

    <System.Data.Linq.Mapping.Column(Name:="DescriptionEn", Storage:="_DescriptionEn", CanBeNull:=False)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property DescriptionEn As String

    ''' <summary>
    ''' Nullable, so a category may carry no FK_CompteAchatID at all.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Name:="FK_CompteAchatID", Storage:="_FK_CompteAchatID", CanBeNull:=True)>
    Public Property FK_CompteAchatID As Integer?

    <System.Data.Linq.Mapping.Column(Name:="LienWeb", Storage:="_LienWeb", CanBeNull:=False)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property LienWeb As String

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of Categorie)
      Get
        Return BrivorioDataContext.I.GetTable(Of Categorie)()
      End Get
    End Property

    Public Shared Function GetByID(ID As Integer) As Categorie
      Return (From c In Table Where c.ID = ID).FirstOrDefault
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
      Table.InsertOnSubmit(Me)
      If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
      ' Subscribers to Deleting act before the row is queued, and the row leaves the database only
      ' at SubmitChanges.
      RaiseEvent Deleting(Me)
      Table.DeleteOnSubmit(Me)
      If submit Then Table.Context.SubmitChanges()
    End Sub

  End Class

End Namespace
