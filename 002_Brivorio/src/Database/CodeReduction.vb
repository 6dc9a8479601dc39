' Maps each row of the dramefen.dbo.CodeReduction table to one object for LINQ to SQL and adds the
' same small data-access layer as Certificat. Each property passes straight through to a private
' field, and the Storage setting in each Column attribute tells LINQ to SQL to fill those fields
' directly. Here more columns are non-nullable than in Certificat: the FK_MembreID link and both
' tracked dates must always hold a value. The constructor gives the two non-null dates usable
' defaults. Insert and Delete queue work on the shared table and submit it only when the caller
' asks.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Namespace Database
<Table(Name:="dramefen.dbo.CodeReduction")> _
Public Class CodeReduction

    Private _CodeReductionID As System.Guid

    Private _Type As Integer

    Private _Numero As String

    Private _FK_MembreID As System.Guid

    Private _DateEmission As Date

    Private _Montant As Double

    Private _MontantRestant As Double

    Private _DerniereUtilisation As Date

    Private _Statut As Integer

    Private _DateExpiration As System.Nullable(Of Date)

    Private _Notes As String

    Private _CommentaireInterne As String

    Private _TotalTPS As Double

    Private _TotalTVQ As Double

    Private _NotesEn As String

    Private _LastUpdate As System.Nullable(Of Date)

    Public Sub New()
        ' A Date field starts below the range SqlDateTime can hold. Both non-null date columns
        ' therefore start at SqlDateTime.MinValue, so a new entity can be sent even before the
        ' real dates are assigned.
        DateEmission = CType(SqlTypes.SqlDateTime.MinValue, Date)
        ' DateExpiration and LastUpdate are nullable, so the constructor leaves them unset and
        ' they are stored as NULL.
        DerniereUtilisation = CType(SqlTypes.SqlDateTime.MinValue, Date)
    End Sub

    ''' <remarks>Primary Key</remarks>
    <Column(Name:="CodeReductionID", Storage:="_CodeReductionID", IsPrimaryKey:=True, CanBeNull:=False)> _
    Public Property CodeReductionID() As System.Guid
        Get
            Return Me._CodeReductionID
        End Get
        Set(ByVal value As System.Guid)
            Me._CodeReductionID = value
        End Set
    End Property

    <Column(Name:="Type", Storage:="_Type", CanBeNull:=False)> _
    Public Property Type() As Integer
        Get
            Return Me._Type
        End Get
        Set(ByVal value As Integer)
            Me._Type = value
        End Set
    End Property

    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    <Column(Name:="Numero", Storage:="_Numero", CanBeNull:=False)> _
    Public Property Numero() As String
        Get
            Return Me._Numero
        End Get
        Set(ByVal value As String)
            Me._Numero = value
        End Set
    End Property

    ''' <summary>
    ''' This property is non-nullable, unlike the one in Certificat, so every row must be linked to
    ''' some FK_MembreID value.
    ''' </summary>
    <Column(Name:="FK_MembreID", Storage:="_FK_MembreID", CanBeNull:=False)> _
    Public Property FK_MembreID() As System.Guid
        Get
            Return Me._FK_MembreID
        End Get
        Set(ByVal value As System.Guid)
            Me._FK_MembreID = value
        End Set
    End Property

    <Column(Name:="DateEmission", Storage:="_DateEmission", CanBeNull:=False)> _
    Public Property DateEmission() As Date
        Get
            Return Me._DateEmission
        End Get
        Set(ByVal value As Date)
            Me._DateEmission = value
        End Set
    End Property

    <Column(Name:="Montant", Storage:="_Montant", CanBeNull:=False)> _
    Public Property Montant() As Double
        Get
            Return Me._Montant
        End Get
        Set(ByVal value As Double)
            Me._Montant = value
        End Set
    End Property

    <Column(Name:="MontantRestant", Storage:="_MontantRestant", CanBeNull:=False)> _
    Public Property MontantRestant() As Double
        Get
            Return Me._MontantRestant
        End Get
        Set(ByVal value As Double)
            Me._MontantRestant = value
        End Set
    End Property

    ''' <summary>
    ''' DerniereUtilisation is a non-null Date, so a code that has never been used keeps whatever
    ''' value was last assigned, starting from the constructor's default.
    ''' </summary>
    <Column(Name:="DerniereUtilisation", Storage:="_DerniereUtilisation", CanBeNull:=False)> _
    Public Property DerniereUtilisation() As Date
        Get
            Return Me._DerniereUtilisation
        End Get
        Set(ByVal value As Date)
            Me._DerniereUtilisation = value
        End Set
    End Property

    ''' <summary>
    ''' Statut is stored as a plain Integer. No set of allowed values is enforced in this class.
    ''' </summary>
    <Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False)> _
    Public Property Statut() As Integer
        Get
            Return Me._Statut
        End Get
        Set(ByVal value As Integer)
            Me._Statut = value
        End Set
    End Property

    <Column(Name:="DateExpiration", Storage:="_DateExpiration", CanBeNull:=True)> _
    Public Property DateExpiration() As System.Nullable(Of Date)
        Get
            Return Me._DateExpiration
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._DateExpiration = value
        End Set
    End Property

    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    <Column(Name:="Notes", Storage:="_Notes", CanBeNull:=False)> _
    Public Property Notes() As String
        Get
            Return Me._Notes
        End Get
        Set(ByVal value As String)
            Me._Notes = value
        End Set
    End Property

    ''' <summary>
    ''' CommentaireInterne, Notes and NotesEn all keep empty strings as they are when bound, because
    ''' each column is declared non-null.
    ''' </summary>
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    <Column(Name:="CommentaireInterne", Storage:="_CommentaireInterne", CanBeNull:=False)> _
    Public Property CommentaireInterne() As String
        Get
            Return Me._CommentaireInterne
        End Get
        Set(ByVal value As String)
            Me._CommentaireInterne = value
        End Set
    End Property

    ''' <summary>
    ''' TotalTPS and TotalTVQ are stored independently of Montant. No code here computes them.
    ''' </summary>
    <Column(Name:="TotalTPS", Storage:="_TotalTPS", CanBeNull:=False)> _
    Public Property TotalTPS() As Double
        Get
            Return Me._TotalTPS
        End Get
        Set(ByVal value As Double)
            Me._TotalTPS = value
        End Set
    End Property

    <Column(Name:="TotalTVQ", Storage:="_TotalTVQ", CanBeNull:=False)> _
    Public Property TotalTVQ() As Double
        Get
            Return Me._TotalTVQ
        End Get
        Set(ByVal value As Double)
            Me._TotalTVQ = value
        End Set
    End Property

    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    <Column(Name:="NotesEn", Storage:="_NotesEn", CanBeNull:=False)> _
    Public Property NotesEn() As String
        Get
            Return Me._NotesEn
        End Get
        Set(ByVal value As String)
            Me._NotesEn = value
        End Set
    End Property

    ''' <summary>
    ''' LastUpdate is never set by this class. It stays NULL unless a caller assigns it.
    ''' </summary>
    <Column(Name:="LastUpdate", Storage:="_LastUpdate", CanBeNull:=True)> _
    Public Property LastUpdate() As System.Nullable(Of Date)
        Get
            Return Me._LastUpdate
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._LastUpdate = value
        End Set
    End Property
    ''' <summary>
    ''' All operations go through the context returned by BrivorioDataContext.I.
    ''' </summary>
    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of CodeReduction)
        Get
            ' GetTable is called again on every read of Table, so every member below works against
            ' the table returned at that moment.
            Return BrivorioDataContext.I.GetTable(Of CodeReduction)()
        End Get
    End Property
    Public Shared Function GetByCodeReductionID(CodeReductionID As Guid) As CodeReduction
        ' The query filters on the primary key and returns Nothing when no row matches.
        Return (From c In Table Where c.CodeReductionID = CodeReductionID).FirstOrDefault
    End Function
    ''' <summary>
    ''' With submit False, the row waits in the context until some later SubmitChanges call.
    ''' </summary>
    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then
            ' SubmitChanges sends every pending change held by the context, including changes
            ' queued by other entities.
            Table.Context.SubmitChanges()
        End If
    End Sub
    Public Event Deleting(sender As Object)
    Public Sub Delete(Optional submit As Boolean = False)
        ' Handlers run before DeleteOnSubmit. If one of them throws, the entity is never queued
        ' for deletion.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub
End Class
End Namespace
