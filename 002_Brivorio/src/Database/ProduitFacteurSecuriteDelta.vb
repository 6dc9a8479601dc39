' Maps dramefen.dbo.ProduitFacteurSecuriteDelta rows, each pairing a Semaine byte with a Decimal
' Delta. It gives them the same Table, Insert and Delete helpers as the other mapped classes, all
' going through BrivorioDataContext.I.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database
''' <summary>
''' Has Event: Deleting
''' </summary>
<Table(Name:="dramefen.dbo.ProduitFacteurSecuriteDelta")>
Public Class ProduitFacteurSecuriteDelta
#Region " Properties "

    ''' <summary>
    ''' Byte keeps Semaine within 0 to 255, so a larger week value cannot be assigned.
    ''' </summary>
    Private _Semaine As Byte
    <Column(Name:="Semaine", Storage:="_Semaine", CanBeNull:=False)>
    Public Property Semaine() As Byte
        Get
            Return _Semaine
        End Get
        Set(ByVal value As Byte)
            _Semaine = value
        End Set
    End Property
    Private _Delta As Decimal
    <Column(Name:="Delta", Storage:="_Delta", CanBeNull:=False)>
    Public Property Delta() As Decimal
        Get
            Return _Delta
        End Get
        Set(ByVal value As Decimal)
            _Delta = value
        End Set
    End Property
#End Region
#Region " Queries "
    Public Shared ReadOnly Property Table() As Table(Of ProduitFacteurSecuriteDelta)
        Get
            Return BrivorioDataContext.I.GetTable(Of ProduitFacteurSecuriteDelta)()
        End Get
    End Property
#End Region
#Region " Subimit "
    Public Sub Insert(Optional ByVal submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub
    ''' <summary>
    ''' Handlers run before DeleteOnSubmit, so an exception thrown in one stops the delete from
    ''' being queued.
    ''' </summary>
    Public Event Deleting(ByVal sender As Object)
    Public Sub Delete(Optional ByVal submit As Boolean = False)
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub
#End Region
End Class
End Namespace
