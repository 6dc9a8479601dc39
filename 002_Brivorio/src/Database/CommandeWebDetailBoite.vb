' Maps one row of the CommandeWebDetailBoite table to an object for LINQ to SQL, with each column
' property backed by the private field named in its Storage setting. The shared Table property
' reaches the table through the single context BrivorioDataContext.I. The lookup, insert and
' delete methods all work on that one shared context. Insert and delete only queue the change
' unless submit is True.
Imports System
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Namespace Database
''' <summary>
''' The three-part name fixes the database and schema in the mapping itself, so the connection's
''' default catalog does not decide which table is used.
''' </summary>
<Table(Name:="dramefen.dbo.CommandeWebDetailBoite")>
Public Class CommandeWebDetailBoite

    Private _CommandeWebDetailBoiteID As Guid
    ''' <summary>
    ''' Storage lets LINQ to SQL fill the field directly when reading rows, bypassing the setter.
    ''' The key identifies the row for lookup, update and delete.
    ''' </summary>
    <Column(Storage:="_CommandeWebDetailBoiteID", Name:="CommandeWebDetailBoiteID", IsPrimaryKey:=True, CanBeNull:=False)>
    Public Property CommandeWebDetailBoiteID() As Guid
        Get
            Return Me._CommandeWebDetailBoiteID
        End Get
        Set(value As Guid)
            Me._CommandeWebDetailBoiteID = value
        End Set
    End Property

    Private _CodeBarresBoites As String
    ''' <summary>
    ''' Empty strings stay empty instead of becoming null in data-annotation binding, which fits the
    ''' non-null column.
    ''' </summary>
    <Column(Storage:="_CodeBarresBoites", Name:="CodeBarresBoites", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property CodeBarresBoites() As String
        Get
            Return Me._CodeBarresBoites
        End Get
        Set(value As String)
            Me._CodeBarresBoites = value
        End Set
    End Property

    Private _FK_CommandeWebID As Guid
    ''' <summary>
    ''' This is a plain Guid column with no association declared, so there is no navigation property
    ''' to the parent order.
    ''' </summary>
    <Column(Storage:="_FK_CommandeWebID", Name:="FK_CommandeWebID", CanBeNull:=False)>
    Public Property FK_CommandeWebID() As Guid
        Get
            Return Me._FK_CommandeWebID
        End Get
        Set(value As Guid)
            Me._FK_CommandeWebID = value
        End Set
    End Property

    Private _Type As Byte
    <Column(Storage:="_Type", Name:="Type", CanBeNull:=False)>
    Public Property Type() As Byte
        Get
            Return Me._Type
        End Get
        Set(value As Byte)
            Me._Type = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing here stands for a NULL in the database; the same holds for Hauteur, Largeur and
    ''' Longueur.
    ''' </summary>
    Private _Poids As System.Nullable(Of Double)
    <Column(Storage:="_Poids", Name:="Poids", CanBeNull:=True)>
    Public Property Poids() As System.Nullable(Of Double)
        Get
            Return Me._Poids
        End Get
        Set(value As System.Nullable(Of Double))
            Me._Poids = value
        End Set
    End Property

    Private _Hauteur As System.Nullable(Of Double)
    <Column(Storage:="_Hauteur", Name:="Hauteur", CanBeNull:=True)>
    Public Property Hauteur() As System.Nullable(Of Double)
        Get
            Return Me._Hauteur
        End Get
        Set(value As System.Nullable(Of Double))
            Me._Hauteur = value
        End Set
    End Property

    Private _Largeur As System.Nullable(Of Double)
    <Column(Storage:="_Largeur", Name:="Largeur", CanBeNull:=True)>
    Public Property Largeur() As System.Nullable(Of Double)
        Get
            Return Me._Largeur
        End Get
        Set(value As System.Nullable(Of Double))
            Me._Largeur = value
        End Set
    End Property

    Private _Longueur As System.Nullable(Of Double)
    <Column(Storage:="_Longueur", Name:="Longueur", CanBeNull:=True)>
    Public Property Longueur() As System.Nullable(Of Double)
        Get
            Return Me._Longueur
        End Get
        Set(value As System.Nullable(Of Double))
            Me._Longueur = value
        End Set
    End Property

    Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of CommandeWebDetailBoite)
        Get
            ' Every access goes through the same shared context, so changes queued from any
            ' instance are sent together by its next SubmitChanges.
            Return BrivorioDataContext.I.GetTable(Of CommandeWebDetailBoite)()
        End Get
    End Property

    Public Shared Function GetByCommandeWebDetailBoiteID(CommandeWebDetailBoiteID As Guid) As CommandeWebDetailBoite
        ' Returns Nothing when no row has this key.
        Return Table.FirstOrDefault(Function(c) c.CommandeWebDetailBoiteID = CommandeWebDetailBoiteID)
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then
            ' SubmitChanges writes every pending change in the shared context, not only this row.
            Table.Context.SubmitChanges()
        End If
    End Sub

    Public Event Deleting(sender As Object)
    Public Sub Delete(Optional submit As Boolean = False)
        ' Handlers run synchronously before the row is queued for deletion.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub

End Class
End Namespace
