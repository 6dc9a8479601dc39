' Maps rows of dramefen.dbo.FournisseurTermePaiement to objects through LINQ to SQL attributes,
' with an identity key, an accounting identifier, an active flag, a numeric type code, a discount
' percentage, several Short day counts and a description. The class only holds these values:
' nothing here derives one from another or checks that they fall in a sensible range. Lookups,
' inserts and deletes go through the shared Table on the BrivorioDataContext.I context, the same
' way as the other entity classes. Queued changes reach the database only when SubmitChanges runs
' on that context.
Imports System.ComponentModel.DataAnnotations
Imports Brivorio.Extensions
Imports System.Data.Linq.Mapping

Namespace Database
<Table(Name:="dramefen.dbo.FournisseurTermePaiement")>
Public Class FournisseurTermePaiement

    Private _ID As Integer

    ''' <summary>
    ''' The value stays 0 on an unsaved object. Two new objects therefore cannot be told apart by ID
    ''' until they have been submitted.
    ''' </summary>
    <Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)>
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value
        End Set
    End Property

    Private _IDComptable As String

    ''' <summary>
    ''' CanBeNull True lets the column hold NULL. DisplayFormat keeps an empty string as empty,
    ''' rather than turning it into Nothing, when data-annotation-aware binding reads the property.
    ''' </summary>
    <Column(Name:="IDComptable", Storage:="_IDComptable", CanBeNull:=True)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property IDComptable() As String
        Get
            Return _IDComptable
        End Get
        Set(value As String)
            _IDComptable = value
        End Set
    End Property

    Private _Actif As Boolean

    ''' <summary>
    ''' Not nullable, so an unset flag is written as False. Table and GetByID apply no filter on it,
    ''' so inactive rows are returned as well.
    ''' </summary>
    <Column(Name:="Actif", Storage:="_Actif", CanBeNull:=False)>
    Public Property Actif() As Boolean
        Get
            Return _Actif
        End Get
        Set(value As Boolean)
            _Actif = value
        End Set
    End Property

    Private _Type As Byte

    ''' <summary>
    ''' As a Byte it can only hold 0 through 255. This class attaches no meaning to any particular
    ''' value.
    ''' </summary>
    <Column(Name:="Type", Storage:="_Type", CanBeNull:=False)>
    Public Property Type() As Byte
        Get
            Return _Type
        End Get
        Set(value As Byte)
            _Type = value
        End Set
    End Property

    Private _EscomptePourcentage As Double

    ''' <summary>
    ''' Stored exactly as given, with no rounding or range check. Whether it holds a fraction or a
    ''' whole percentage depends only on the code that writes it.
    ''' </summary>
    <Column(Name:="EscomptePourcentage", Storage:="_EscomptePourcentage", CanBeNull:=False)>
    Public Property EscomptePourcentage() As Double
        Get
            Return _EscomptePourcentage
        End Get
        Set(value As Double)
            _EscomptePourcentage = value
        End Set
    End Property

    Private _EscompteJour As Short

    ''' <summary>
    ''' Short limits this to -32768 through 32767. Because the column is not nullable, a value that
    ''' was never set is written as 0.
    ''' </summary>
    <Column(Name:="EscompteJour", Storage:="_EscompteJour", CanBeNull:=False)>
    Public Property EscompteJour() As Short
        Get
            Return _EscompteJour
        End Get
        Set(value As Short)
            _EscompteJour = value
        End Set
    End Property

    Private _JoursMoisProchain As Short

    <Column(Name:="JoursMoisProchain", Storage:="_JoursMoisProchain", CanBeNull:=False)>
    Public Property JoursMoisProchain() As Short
        Get
            Return _JoursMoisProchain
        End Get
        Set(value As Short)
            _JoursMoisProchain = value
        End Set
    End Property

    Private _NetJour As Short

    <Column(Name:="NetJour", Storage:="_NetJour", CanBeNull:=False)>
    Public Property NetJour() As Short
        Get
            Return _NetJour
        End Get
        Set(value As Short)
            _NetJour = value
        End Set
    End Property

    Private _Description As String

    <Column(Name:="Description", Storage:="_Description", CanBeNull:=True)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value
        End Set
    End Property

    Shared ReadOnly Property Table As Linq.Table(Of FournisseurTermePaiement)
        Get
            Return BrivorioDataContext.I.GetTable(Of FournisseurTermePaiement)()
        End Get
    End Property

    Public Shared Function GetByID(ID As Integer) As FournisseurTermePaiement
        ' The lambda is translated into a SQL WHERE on ID rather than run in memory. The result is
        ' Nothing when no row matches.
        Return Table.FirstOrDefault(Function(f) f.ID = ID)
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub

    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
        ' Raised before DeleteOnSubmit, so handlers still see the object as attached and not yet
        ' marked for deletion.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub
End Class
End Namespace
