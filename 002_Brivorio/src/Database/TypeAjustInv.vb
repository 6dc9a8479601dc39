' Maps rows of the dramefen.dbo.TypeAjustInv table, keyed by an integer IdColumn, to a LINQ to SQL
' entity. The static Table and GetByIdColumn read through the context from BrivorioDataContext.I.
' Insert and Delete queue changes on that same context and write them only when submit is True or
' SubmitChanges is called elsewhere.
Imports Brivorio.Extensions
Imports Brivorio.Database
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Namespace Database
<Table(Name:="dramefen.dbo.TypeAjustInv")> _
Public Class TypeAjustInv

    <Column(Name:="IdColumn", Storage:="_IdColumn", IsPrimaryKey:=true, CanBeNull:=false)> _
    Public Property IdColumn() As Integer
    <Column(Name:="Type", Storage:="_Type", CanBeNull:=false)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Type() As String
    ''' <summary>
    ''' Groupe is the only nullable numeric column. A row without a group reads back as a Nullable
    ''' with no value, not as zero.
    ''' </summary>
    <Column(Name:="Groupe", Storage:="_Groupe", CanBeNull:=true)> _
    Public Property Groupe() As Nullable(Of Byte)
    <Column(Name:="Description", Storage:="_Description", CanBeNull:=true)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Description() As String
    <Column(Name:="TypeEn", Storage:="_TypeEn", CanBeNull:=true)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property TypeEn() As String
    <Column(Name:="DescriptionEn", Storage:="_DescriptionEn", CanBeNull:=true)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property DescriptionEn() As String
    Public Shared ReadOnly Property Table() As Data.Linq.Table(Of TypeAjustInv)
        Get
            Return BrivorioDataContext.I.GetTable(Of TypeAjustInv)()
        End Get
    End Property
    Public Shared Function GetByIdColumn(ByVal IdColumn As Integer) As TypeAjustInv
        Return Table.FirstOrDefault(Function(t) t.IdColumn = IdColumn)
    End Function
    Public Sub Insert(Optional ByVal submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
    Public Event Deleting(ByVal sender As Object)
    Public Sub Delete(Optional ByVal submit As Boolean = False)
        ' Deleting fires first, even when submit is False.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

End Class
End Namespace
