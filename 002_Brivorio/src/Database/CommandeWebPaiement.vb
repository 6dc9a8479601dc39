' Maps the dramefen.dbo.CommandeWebPaiement table. Each row has its own Guid key and holds the
' Guid of a related row in FK_CommandeWebID, a date, an Action string, a Double amount, request
' and response JSON text and an optional integer response code. The constructor gives DatePayment
' a starting value before any caller can set it. GetByCommandeWebPaiementID finds a row by its
' key. Insert and Delete queue changes on the Table property's context, and they are written only
' when SubmitChanges runs.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Linq.Expressions


Namespace Database
<Table(Name:="dramefen.dbo.CommandeWebPaiement")> _
Public Class CommandeWebPaiement
    Private _CommandeWebPaiementID As System.Guid

    Private _FK_CommandeWebID As System.Guid

    Private _DatePayment As Date

    Private _Action As String

    Private _ValuePayment As Double

    Private _JsonResponse As String

    Private _JsonRequest As String

    Private _ResponseCode As System.Nullable(Of Integer)

    ''' <summary>
    ''' Date's default value is earlier than SqlDateTime.MinValue. Starting at SqlDateTime.MinValue
    ''' keeps a payment saved without an explicit date inside the range a SQL datetime column can
    ''' hold.
    ''' </summary>
    Public Sub New()
        DatePayment = CType(SqlTypes.SqlDateTime.MinValue, Date)
    End Sub

    ''' <summary>
    ''' No IsDbGenerated is set and nothing here creates a value, so the key is whatever the caller
    ''' assigns before Insert.
    ''' </summary>
    <Column(Name:="CommandeWebPaiementID", Storage:="_CommandeWebPaiementID", IsPrimaryKey:=True, CanBeNull:=False)> _
    Public Property CommandeWebPaiementID() As System.Guid
        Get
            Return Me._CommandeWebPaiementID
        End Get
        Set(value As System.Guid)
            Me._CommandeWebPaiementID = value
        End Set
    End Property

    ''' <summary>
    ''' This is a plain Guid column with no Association attribute, so there is no navigation
    ''' property to the referenced row. Nothing in this class checks that the referenced row exists.
    ''' </summary>
    <Column(Name:="FK_CommandeWebID", Storage:="_FK_CommandeWebID", CanBeNull:=False)> _
    Public Property FK_CommandeWebID() As System.Guid
        Get
            Return Me._FK_CommandeWebID
        End Get
        Set(value As System.Guid)
            Me._FK_CommandeWebID = value
        End Set
    End Property

    <Column(Name:="DatePayment", Storage:="_DatePayment", CanBeNull:=False)> _
    Public Property DatePayment() As Date
        Get
            Return Me._DatePayment
        End Get
        Set(value As Date)
            Me._DatePayment = value
        End Set
    End Property

    <Column(Name:="Action", Storage:="_Action", CanBeNull:=True)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Action() As String
        Get
            Return Me._Action
        End Get
        Set(value As String)
            Me._Action = value
        End Set
    End Property

    <Column(Name:="ValuePayment", Storage:="_ValuePayment", CanBeNull:=False)> _
    Public Property ValuePayment() As Double
        Get
            Return Me._ValuePayment
        End Get
        Set(value As Double)
            Me._ValuePayment = value
        End Set
    End Property

    <Column(Name:="JsonResponse", Storage:="_JsonResponse", CanBeNull:=True)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property JsonResponse() As String
        Get
            Return Me._JsonResponse
        End Get
        Set(value As String)
            Me._JsonResponse = value
        End Set
    End Property

    <Column(Name:="JsonRequest", Storage:="_JsonRequest", CanBeNull:=True)> _
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property JsonRequest() As String
        Get
            Return Me._JsonRequest
        End Get
        Set(value As String)
            Me._JsonRequest = value
        End Set
    End Property

    <Column(Name:="ResponseCode", Storage:="_ResponseCode", CanBeNull:=True)> _
    Public Property ResponseCode() As System.Nullable(Of Integer)
        Get
            Return Me._ResponseCode
        End Get
        Set(value As System.Nullable(Of Integer))
            Me._ResponseCode = value
        End Set
    End Property

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of CommandeWebPaiement)
        Get
            Return BrivorioDataContext.I.GetTable(Of CommandeWebPaiement)()
        End Get
    End Property

    ''' <summary>
    ''' FirstOrDefault is used, so the result is Nothing when no payment has that key.
    ''' </summary>
    Public Shared Function GetByCommandeWebPaiementID(CommandeWebPaiementID As Guid) As CommandeWebPaiement
        Return (From c In Table Where c.CommandeWebPaiementID = CommandeWebPaiementID).FirstOrDefault
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
    Public Event Deleting(sender As Object)
    ''' <summary>
    ''' Deleting is raised first and synchronously, so handlers see the row before it is queued for
    ''' removal. DeleteOnSubmit then requires that the row belong to this context.
    ''' </summary>
    Public Sub Delete(Optional submit As Boolean = False)
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub
End Class
End Namespace
