' Maps one row of the EtiquetteImpression table for LINQ to SQL, with a shared Table accessor, a
' lookup by key, and insert and delete helpers that queue work on the data context. Each row
' points to an Etiquette through the plain integer FK_EtiquetteID and to a product through the
' Guid ProduitID. No association is mapped, so related objects are fetched separately, for example
' with Etiquette.GetByID. Optional values such as weight, lot number, provenance and expiry use
' nullable types or nullable string columns. Count, both reference keys and DateCreation are
' required.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq.Mapping

Namespace Database
<Table(Name:="dramefen.dbo.EtiquetteImpression")> _
Public Class EtiquetteImpression
    Private _ID As Integer
    Private _Count As Integer
    ''' <summary>
    ''' Because the Etiquette ID is database-generated, a new Etiquette has to be submitted before
    ''' its real ID can be copied here; before then it reads 0.
    ''' </summary>
    Private _FK_EtiquetteID As Integer
    Private _Application As String
    Private _FK_UtilisateurID As Integer?
    Private _ProduitID As Guid
    ''' <summary>
    ''' Decimal? maps a nullable column: Nothing stores NULL, which is distinct from a weight of 0.
    ''' </summary>
    Private _Weight As Decimal?
    Private _ValeurNutritiveData As String
    Private _DescriptionCombo As String
    Private _NumeroLot As String
    Private _Provenance As String
    ''' <summary>
    ''' Nullable, so a row can have no expiry date at all; only DateCreation is required among the
    ''' dates.
    ''' </summary>
    Private _DateExpiration As DateTime?
    Private _DateCreation As DateTime

    ''' <summary>
    ''' Read and written through _ID by LINQ to SQL. The database assigns the value, so it stays 0
    ''' until SubmitChanges returns the generated key.
    ''' </summary>
    <Column(Storage:="_ID", Name:="ID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)>
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Integer)
            Me._ID = value
        End Set
    End Property

    ''' <summary>
    ''' Required integer; a new object starts at 0 until a value is assigned.
    ''' </summary>
    <Column(Storage:="_Count", Name:="Count", CanBeNull:=False)>
    Public Property Count() As Integer
        Get
            Return Me._Count
        End Get
        Set(ByVal value As Integer)
            Me._Count = value
        End Set
    End Property

    <Column(Storage:="_FK_EtiquetteID", Name:="FK_EtiquetteID", CanBeNull:=False)>
    Public Property FK_EtiquetteID() As Integer
        Get
            Return Me._FK_EtiquetteID
        End Get
        Set(ByVal value As Integer)
            Me._FK_EtiquetteID = value
        End Set
    End Property

    <Column(Storage:="_Application", Name:="Application", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Application() As String
        Get
            Return Me._Application
        End Get
        Set(ByVal value As String)
            Me._Application = value
        End Set
    End Property

    <Column(Storage:="_FK_UtilisateurID", Name:="FK_UtilisateurID", CanBeNull:=True)>
    Public Property FK_UtilisateurID As Integer?
        Get
            Return Me._FK_UtilisateurID
        End Get
        Set(ByVal value As Integer?)
            Me._FK_UtilisateurID = value
        End Set
    End Property

    <Column(Storage:="_ProduitID", Name:="ProduitID", CanBeNull:=False)>
    Public Property ProduitID() As Guid
        Get
            Return Me._ProduitID
        End Get
        Set(ByVal value As Guid)
            Me._ProduitID = value
        End Set
    End Property

    <Column(Storage:="_Weight", Name:="Weight", CanBeNull:=True)>
    Public Property Weight As Decimal?
        Get
            Return Me._Weight
        End Get
        Set(ByVal value As Decimal?)
            Me._Weight = value
        End Set
    End Property

    <Column(Storage:="_ValeurNutritiveData", Name:="ValeurNutritiveData", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property ValeurNutritiveData() As String
        Get
            Return Me._ValeurNutritiveData
        End Get
        Set(ByVal value As String)
            Me._ValeurNutritiveData = value
        End Set
    End Property

    <Column(Storage:="_DescriptionCombo", Name:="DescriptionCombo", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property DescriptionCombo() As String
        Get
            Return Me._DescriptionCombo
        End Get
        Set(ByVal value As String)
            Me._DescriptionCombo = value
        End Set
    End Property

    <Column(Storage:="_NumeroLot", Name:="NumeroLot", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property NumeroLot() As String
        Get
            Return Me._NumeroLot
        End Get
        Set(ByVal value As String)
            Me._NumeroLot = value
        End Set
    End Property

    <Column(Storage:="_Provenance", Name:="Provenance", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Provenance() As String
        Get
            Return Me._Provenance
        End Get
        Set(ByVal value As String)
            Me._Provenance = value
        End Set
    End Property

    <Column(Storage:="_DateExpiration", Name:="DateExpiration", CanBeNull:=True)>
    Public Property DateExpiration As DateTime?
        Get
            Return Me._DateExpiration
        End Get
        Set(ByVal value As DateTime?)
            Me._DateExpiration = value
        End Set
    End Property

    <Column(Storage:="_DateCreation", Name:="DateCreation", CanBeNull:=False)>
    Public Property DateCreation() As DateTime
        Get
            Return Me._DateCreation
        End Get
        Set(ByVal value As System.DateTime)
            Me._DateCreation = value
        End Set
    End Property

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of EtiquetteImpression)
        Get
            ' Uses the same BrivorioDataContext.I as Etiquette.Table, so Etiquette and
            ' EtiquetteImpression changes queued separately are sent by one SubmitChanges.
            Return BrivorioDataContext.I.GetTable(Of EtiquetteImpression)()
        End Get
    End Property

    Public Shared Function GetByID(ByVal ID As Integer) As EtiquetteImpression
        ' Returns Nothing when no row has this key.
        Return Table.FirstOrDefault(Function(e) e.ID = ID)
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        ' Queues the row; with submit True every pending change on the shared context is sent, not
        ' only this insert.
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
        ' Handlers run before the row is queued for deletion, while the entity is still attached
        ' to the context.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Sub New()
        ' DateCreation is non-null and DateTime's default is below the SQL datetime range, so new
        ' rows start at the SQL minimum; unless a value is assigned, that minimum is what gets
        ' stored.
        DateCreation = CType(SqlTypes.SqlDateTime.MinValue, DateTime)
    End Sub
End Class
End Namespace
