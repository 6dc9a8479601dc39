Imports Brivorio.Extensions
Imports Brivorio.Database
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Namespace Database
''' <summary>
''' CodeCarte is marked as primary key; rows are found by querying Table.
''' </summary>
<Table(Name:="dramefen.dbo.TypeCartes")> _
Public Class TypeCartes

    ''' <summary>
    ''' Maps rows of the dramefen TypeCartes table for LINQ to SQL, keyed by CodeCarte, with
    ''' nullable name and number columns. Insert and Delete only queue the change in the shared
    ''' context unless submit is true, and Delete raises Deleting before queuing.
    ''' </summary>
    <Column(Name:="CodeCarte", Storage:="_CodeCarte", CanBeNull:=false, IsPrimaryKey:=True)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property CodeCarte() As String
    <Column(Name:="NomCarte", Storage:="_NomCarte", CanBeNull:=true)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property NomCarte() As String
    <Column(Name:="NumeroCarte", Storage:="_NumeroCarte", CanBeNull:=true)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property NumeroCarte() As String

    Public Shared ReadOnly Property Table() As Data.Linq.Table(Of TypeCartes)
        Get
            ' Every access goes through BrivorioDataContext.I, so all instances queue changes in
            ' that one context.
            Return BrivorioDataContext.I.GetTable(Of TypeCartes)()
        End Get
    End Property

    ''' <summary>
    ''' Passing submit also commits every other change pending in the shared context.
    ''' </summary>
    Public Sub Insert(Optional ByVal submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
    Public Event Deleting(ByVal sender As Object)
    Public Sub Delete(Optional ByVal submit As Boolean = False)
        ' Handlers run before DeleteOnSubmit, while the entity is not yet queued for deletion.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

End Class
End Namespace
