' Maps rows of the table named in the attribute, keyed by CartePointsID, holding a point total,
' client name and telephone, and an optional member link and emission date. GetByCartePointsID
' fetches one row through the shared Table, and Insert and Delete queue changes on the same
' context, submitting only when submit is True.
Namespace Database

  <System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.CartePoints")>
  Public Class CartePoints

    <System.Data.Linq.Mapping.Column(IsPrimaryKey:=True, Name:="CartePointsID", Storage:="_CartePointsID", CanBeNull:=False)>
    Public Property CartePointsID As Guid

    ''' <summary>
    ''' Nullable, so a row can be stored with no member at all; readers must check HasValue before
    ''' using it.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Name:="FK_MembreID", Storage:="_FK_MembreID", CanBeNull:=True)>
    Public Property FK_MembreID As Guid?

    ''' <summary>
    ''' ConvertEmptyStringToNull False keeps an empty entry as an empty string in
    ''' data-annotation-aware binding, which matters because this column is mapped with CanBeNull
    ''' False.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Name:="Numero", Storage:="_Numero", CanBeNull:=False)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Numero As String

    <System.Data.Linq.Mapping.Column(Name:="DateEmission", Storage:="_DateEmission", CanBeNull:=True)>
    Public Property DateEmission As Date?

    ''' <summary>
    ''' Held as Double, so fractional totals are kept and repeated sums can carry binary rounding.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Name:="Points", Storage:="_Points", CanBeNull:=False)>
    Public Property Points As Double

    <System.Data.Linq.Mapping.Column(Name:="NomClient", Storage:="_NomClient", CanBeNull:=False)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property NomClient As String

    <System.Data.Linq.Mapping.Column(Name:="TelephoneClient", Storage:="_TelephoneClient", CanBeNull:=False)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property TelephoneClient As String

    <System.Data.Linq.Mapping.Column(Name:="Version", Storage:="_Version", CanBeNull:=False)>
    Public Property Version As Date = SqlTypes.SqlDateTime.MinValue.Value

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of CartePoints)
      Get
        Return BrivorioDataContext.I.GetTable(Of CartePoints)()
      End Get
    End Property

    Public Shared Function GetByCartePointsID(CartePointsID As Guid) As CartePoints
      ' Returns Nothing when no row matches, so callers must test the result before use.
      Return (From c In Table Where c.CartePointsID = CartePointsID).FirstOrDefault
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
