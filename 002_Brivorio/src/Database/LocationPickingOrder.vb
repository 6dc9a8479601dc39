Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database
<TableAttribute(Name:="dramefen.dbo.LocationPickingOrder")>
Public Class [LocationPickingOrder]

    ''' <summary>
    ''' The key is generated by the database; ID stays at its default until the queued insert is
    ''' submitted and the value read back.
    ''' </summary>
    <Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)>
    Public Property [ID] As Integer
    ''' <summary>
    ''' CanBeNull False with ConvertEmptyStringToNull False keeps empty input as an empty string
    ''' rather than a null the column would reject.
    ''' </summary>
    <Column(Name:="LocPrin", Storage:="_LocPrin", CanBeNull:=False)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property [LocPrin] As String
    <Column(Name:="FraisSecCong", Storage:="_FraisSecCong", CanBeNull:=False)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property [FraisSecCong] As String

    Public Shared ReadOnly Property Table As Table(Of LocationPickingOrder)
        Get
            Return BrivorioDataContext.I.GetTable(Of LocationPickingOrder)
        End Get
    End Property

    Public Shared Function GetByID([ID] As Integer) As LocationPickingOrder
        Return Table.FirstOrDefault(Function(l) l.[ID] = [ID])
    End Function

    Public Shared Function GetByLocPrin([LocPrin] As String) As LocationPickingOrder
        ' FirstOrDefault runs as a query on the server and returns Nothing when no row has this
        ' LocPrin.
        Return Table.FirstOrDefault(Function(l) l.[LocPrin] = [LocPrin])
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        ' When submit is False the row is only queued and reaches the database on a later
        ' SubmitChanges of the same context.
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
