Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database
<TableAttribute(Name:="dramefen.dbo.Localisation")>
Public Class [Localisation]

    ''' <summary>
    ''' Storage names the auto-property's hidden backing field, so LINQ to SQL reads and writes the
    ''' field directly; because the database generates the key, ID is only filled in after the
    ''' insert is submitted.
    ''' </summary>
    <Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)>
    Public Property [ID] As Integer
    <Column(Name:="Actif", Storage:="_Actif", CanBeNull:=False)>
    Public Property [Actif] As Boolean
    <Column(Name:="LocPrin", Storage:="_LocPrin", CanBeNull:=False)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property [LocPrin] As String
    <Column(Name:="FraisSecCong", Storage:="_FraisSecCong", CanBeNull:=False)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property [FraisSecCong] As String
    <Column(Name:="OrdreDuPrelevement", Storage:="_OrdreDuPrelevement", CanBeNull:=True)>
    Public Property [OrdreDuPrelevement] As Integer?
    <Column(Name:="SetNouvEtiqReq", Storage:="_SetNouvEtiqReq", CanBeNull:=False)>
    Public Property [SetNouvEtiqReq] As Boolean

    Public Shared ReadOnly Property Table As Table(Of Localisation)
        Get
            ' GetTable runs on every access, so lookups, Insert and Delete all use whichever
            ' context BrivorioDataContext.I yields at that call.
            Return BrivorioDataContext.I.GetTable(Of Localisation)
        End Get
    End Property

    Public Shared Function GetByID([ID] As Integer) As Localisation
        Return Table.FirstOrDefault(Function(l) l.[ID] = [ID])
    End Function

    Public Shared Function GetByLocPrin([LocPrin] As String) As Localisation
        ' With no ordering, a duplicate LocPrin yields whichever matching row comes first; no
        ' match yields Nothing.
        Return Table.FirstOrDefault(Function(l) l.[LocPrin] = [LocPrin])
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        ' SubmitChanges flushes every pending change on that context, not just this row.
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
        ' Handlers run before the entity is queued, even when submit is False.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
End Class
End Namespace
