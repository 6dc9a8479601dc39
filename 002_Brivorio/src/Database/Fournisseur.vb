' Maps rows of the Fournisseur table to a LINQ to SQL entity, with one mapped property per column
' plus shared helpers to look up, queue and delete rows. Each property is a plain get/set over a
' private field. The Column attributes tie each property to its column name, its backing field and
' its nullability. Lookups, inserts and deletes all go through the shared Table property, so an
' entity is tracked and saved only by whatever context BrivorioDataContext.I returns. Insert and
' Delete only queue work unless asked to submit, and queued changes wait on that context until
' some caller runs SubmitChanges on it.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Data.SqlTypes

Namespace Database
''' <summary>
''' Maps to a three-part name (database, schema, table), so queries go to the dramefen database
''' whatever initial catalog the connection string names.
''' </summary>
<Table(Name:="dramefen.dbo.Fournisseur")> _
Public Class Fournisseur

    ''' <summary>
    ''' Each field is named in a Storage argument below, and LINQ to SQL writes these fields
    ''' directly when it loads a row, bypassing the setters. Renaming a field therefore means
    ''' updating its Storage string too. No change-notification interface is implemented, so the
    ''' context detects edits by comparing each loaded object against an original copy it keeps.
    ''' </summary>
    Private _FournisseurID As System.Guid
    Private _Numero As String
    Private _IDComptable As String
    Private _Contact As String
    Private _Nom As String
    Private _Adresse As String
    Private _Ville As String
    Private _Province As String
    Private _Pays As String
    Private _CodePostal As String
    Private _TelephoneJour As String
    Private _TelephoneJour2 As String
    Private _Telecopieur As String
    Private _Courriel As String
    ''' <summary>
    ''' Date fields start at Date.MinValue rather than NULL. The constructor raises DateCreation and
    ''' Version to the SQL lower bound.
    ''' </summary>
    Private _DateCreation As Date
    Private _InstitutionDepot As String
    Private _SuccursaleDepot As String
    Private _NumeroDepot As String
    Private _DepotActif As Boolean
    ''' <summary>
    ''' Byte columns hold only 0 to 255, and converting a larger Integer into one throws an
    ''' OverflowException under VB's default checked conversions.
    ''' </summary>
    Private _ModeTransComm As Byte
    Private _Commentaire As String
    Private _TermePaiement As String
    Private _Actif As Boolean
    Private _Version As Date
    ''' <summary>
    ''' Short limits MinCom to -32768 through 32767.
    ''' </summary>
    Private _MinCom As Short
    Private _TypeMinCom As Boolean
    Private _DelaiApprovisionnement As Byte
    Private _IdClient As String
    Private _JourCom As String
    Private _DelaiLiv As Byte
    Private _FrequenceBC As Byte
    Private _MessageReg As String
    Private _MessageUrgent As String
    Private _TPS As Boolean
    Private _TVP As Boolean
    Private _TVPTaux As Double
    Private _TermePaiementID As Integer
    Private _NumeroCompteAchatID As Integer
    Private _ExportFacture As Boolean
    Private _TransactionPrefix As Boolean
    Private _Courriel2 As String
    Private _CourrielRetour As String
    Private _LivraisonTaxable As Boolean
    Private _FraisLivraison As Decimal
    Private _TypeFrequence As Boolean
    ''' <summary>
    ''' Together with _DateDeRappel, this is one of only two date fields that can hold Nothing,
    ''' which is written to the database as NULL.
    ''' </summary>
    Private _DateFrequence As Nullable(Of Date)
    Private _DelaiEntreLivraison As Byte
    Private _FactureConfig As String
    Private _CommentaireDocument As String
    Private _DateDeRappel As Nullable(Of Date)

    ''' <summary>
    ''' Only DateCreation and Version get non-default values here. FournisseurID stays Guid.Empty,
    ''' strings stay Nothing, and numbers and flags stay zero or False until the caller assigns
    ''' them.
    ''' </summary>
    Public Sub New()
        ' The .NET default Date lies below the smallest value the SQL datetime type accepts, so
        ' saving a new row without setting these two would fail on such a column.
        ' SqlDateTime.MinValue is exactly that smallest value, and CDate turns it into a Date. A
        ' caller wanting the real creation time must still assign DateCreation.
        DateCreation = CDate(SqlDateTime.MinValue)
        Me.Version = CDate(SqlDateTime.MinValue)
    End Sub

    ''' <summary>
    ''' The key is marked IsPrimaryKey but not IsDbGenerated, so it is sent from this object on
    ''' insert and must be assigned, for example with Guid.NewGuid(), before Insert. If it is left
    ''' at Guid.Empty, a second such insert collides on the key. The context also uses this key to
    ''' match loaded rows to the instances it already tracks.
    ''' </summary>
    <Column(Name:="FournisseurID", Storage:="_FournisseurID", IsPrimaryKey:=True, CanBeNull:=False)> _
    Public Property FournisseurID() As System.Guid
        Get
            Return Me._FournisseurID
        End Get
        Set(ByVal value As System.Guid)
            Me._FournisseurID = value
        End Set
    End Property

    ''' <summary>
    ''' Numero is the only string column marked non-nullable. ConvertEmptyStringToNull:=False tells
    ''' data-annotation-aware UI binding to keep a blank entry as "" instead of turning it into
    ''' Nothing, so a blank value here doesn't become a null this column rejects.
    ''' </summary>
    <Column(Name:="Numero", Storage:="_Numero", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Numero() As String
        Get
            Return Me._Numero
        End Get
        Set(ByVal value As String)
            Me._Numero = value
        End Set
    End Property

    ''' <summary>
    ''' On the nullable string columns, the same DisplayFormat setting means blank input bound
    ''' through such a UI is stored as "" rather than NULL. Queries that test for NULL will not
    ''' match those rows.
    ''' </summary>
    <Column(Name:="IDComptable", Storage:="_IDComptable", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property IDComptable() As String
        Get
            Return Me._IDComptable
        End Get
        Set(ByVal value As String)
            Me._IDComptable = value
        End Set
    End Property

    <Column(Name:="Contact", Storage:="_Contact", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Contact() As String
        Get
            Return Me._Contact
        End Get
        Set(ByVal value As String)
            Me._Contact = value
        End Set
    End Property

    <Column(Name:="Nom", Storage:="_Nom", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Nom() As String
        Get
            Return Me._Nom
        End Get
        Set(ByVal value As String)
            Me._Nom = value
        End Set
    End Property

    <Column(Name:="Adresse", Storage:="_Adresse", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Adresse() As String
        Get
            Return Me._Adresse
        End Get
        Set(ByVal value As String)
            Me._Adresse = value
        End Set
    End Property

    <Column(Name:="Ville", Storage:="_Ville", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Ville() As String
        Get
            Return Me._Ville
        End Get
        Set(ByVal value As String)
            Me._Ville = value
        End Set
    End Property

    <Column(Name:="Province", Storage:="_Province", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Province() As String
        Get
            Return Me._Province
        End Get
        Set(ByVal value As String)
            Me._Province = value
        End Set
    End Property

    <Column(Name:="Pays", Storage:="_Pays", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Pays() As String
        Get
            Return Me._Pays
        End Get
        Set(ByVal value As String)
            Me._Pays = value
        End Set
    End Property

    <Column(Name:="CodePostal", Storage:="_CodePostal", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property CodePostal() As String
        Get
            Return Me._CodePostal
        End Get
        Set(ByVal value As String)
            Me._CodePostal = value
        End Set
    End Property

    <Column(Name:="TelephoneJour", Storage:="_TelephoneJour", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property TelephoneJour() As String
        Get
            Return Me._TelephoneJour
        End Get
        Set(ByVal value As String)
            Me._TelephoneJour = value
        End Set
    End Property

    <Column(Name:="TelephoneJour2", Storage:="_TelephoneJour2", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property TelephoneJour2() As String
        Get
            Return Me._TelephoneJour2
        End Get
        Set(ByVal value As String)
            Me._TelephoneJour2 = value
        End Set
    End Property

    <Column(Name:="Telecopieur", Storage:="_Telecopieur", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Telecopieur() As String
        Get
            Return Me._Telecopieur
        End Get
        Set(ByVal value As String)
            Me._Telecopieur = value
        End Set
    End Property

    <Column(Name:="Courriel", Storage:="_Courriel", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Courriel() As String
        Get
            Return Me._Courriel
        End Get
        Set(ByVal value As String)
            Me._Courriel = value
        End Set
    End Property

    ''' <summary>
    ''' This column is non-nullable, and nothing in this class sets it on save. It holds whatever
    ''' the caller assigned, or the SQL minimum from the constructor.
    ''' </summary>
    <Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=False)> _
    Public Property DateCreation() As Date
        Get
            Return Me._DateCreation
        End Get
        Set(ByVal value As Date)
            Me._DateCreation = value
        End Set
    End Property

    <Column(Name:="InstitutionDepot", Storage:="_InstitutionDepot", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property InstitutionDepot() As String
        Get
            Return Me._InstitutionDepot
        End Get
        Set(ByVal value As String)
            Me._InstitutionDepot = value
        End Set
    End Property

    <Column(Name:="SuccursaleDepot", Storage:="_SuccursaleDepot", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property SuccursaleDepot() As String
        Get
            Return Me._SuccursaleDepot
        End Get
        Set(ByVal value As String)
            Me._SuccursaleDepot = value
        End Set
    End Property

    <Column(Name:="NumeroDepot", Storage:="_NumeroDepot", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property NumeroDepot() As String
        Get
            Return Me._NumeroDepot
        End Get
        Set(ByVal value As String)
            Me._NumeroDepot = value
        End Set
    End Property

    <Column(Name:="DepotActif", Storage:="_DepotActif", CanBeNull:=False)> _
    Public Property DepotActif() As Boolean
        Get
            Return Me._DepotActif
        End Get
        Set(ByVal value As Boolean)
            Me._DepotActif = value
        End Set
    End Property

    ''' <summary>
    ''' Whatever code each ModeTransComm value stands for is interpreted outside this class. Here it
    ''' is only stored as a Byte.
    ''' </summary>
    <Column(Name:="ModeTransComm", Storage:="_ModeTransComm", CanBeNull:=False)> _
    Public Property ModeTransComm() As Byte
        Get
            Return Me._ModeTransComm
        End Get
        Set(ByVal value As Byte)
            Me._ModeTransComm = value
        End Set
    End Property

    <Column(Name:="Commentaire", Storage:="_Commentaire", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Commentaire() As String
        Get
            Return Me._Commentaire
        End Get
        Set(ByVal value As String)
            Me._Commentaire = value
        End Set
    End Property

    <Column(Name:="TermePaiement", Storage:="_TermePaiement", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property TermePaiement() As String
        Get
            Return Me._TermePaiement
        End Get
        Set(ByVal value As String)
            Me._TermePaiement = value
        End Set
    End Property

    <Column(Name:="Actif", Storage:="_Actif", CanBeNull:=False)> _
    Public Property Actif() As Boolean
        Get
            Return Me._Actif
        End Get
        Set(ByVal value As Boolean)
            Me._Actif = value
        End Set
    End Property

    ''' <summary>
    ''' Version is mapped as an ordinary column with no IsVersion flag, and no member sets one. LINQ
    ''' to SQL therefore checks every column by default on update, compares original values in the
    ''' WHERE clause, and throws a ChangeConflictException if the row changed since it was loaded.
    ''' Nothing here advances Version on save.
    ''' </summary>
    <Column(Name:="Version", Storage:="_Version", CanBeNull:=False)> _
    Public Property Version() As Date
        Get
            Return Me._Version
        End Get
        Set(ByVal value As Date)
            Me._Version = value
        End Set
    End Property

    ''' <summary>
    ''' MinCom and TypeMinCom are stored independently, and this class applies no rule linking them.
    ''' </summary>
    <Column(Name:="MinCom", Storage:="_MinCom", CanBeNull:=False)> _
    Public Property MinCom() As Short
        Get
            Return Me._MinCom
        End Get
        Set(ByVal value As Short)
            Me._MinCom = value
        End Set
    End Property

    <Column(Name:="TypeMinCom", Storage:="_TypeMinCom", CanBeNull:=False)> _
    Public Property TypeMinCom() As Boolean
        Get
            Return Me._TypeMinCom
        End Get
        Set(ByVal value As Boolean)
            Me._TypeMinCom = value
        End Set
    End Property

    <Column(Name:="DelaiApprovisionnement", Storage:="_DelaiApprovisionnement", CanBeNull:=False)> _
    Public Property DelaiApprovisionnement() As Byte
        Get
            Return Me._DelaiApprovisionnement
        End Get
        Set(ByVal value As Byte)
            Me._DelaiApprovisionnement = value
        End Set
    End Property

    <Column(Name:="IdClient", Storage:="_IdClient", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property IdClient() As String
        Get
            Return Me._IdClient
        End Get
        Set(ByVal value As String)
            Me._IdClient = value
        End Set
    End Property

    <Column(Name:="JourCom", Storage:="_JourCom", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property JourCom() As String
        Get
            Return Me._JourCom
        End Get
        Set(ByVal value As String)
            Me._JourCom = value
        End Set
    End Property

    <Column(Name:="DelaiLiv", Storage:="_DelaiLiv", CanBeNull:=False)> _
    Public Property DelaiLiv() As Byte
        Get
            Return Me._DelaiLiv
        End Get
        Set(ByVal value As Byte)
            Me._DelaiLiv = value
        End Set
    End Property

    <Column(Name:="FrequenceBC", Storage:="_FrequenceBC", CanBeNull:=False)> _
    Public Property FrequenceBC() As Byte
        Get
            Return Me._FrequenceBC
        End Get
        Set(ByVal value As Byte)
            Me._FrequenceBC = value
        End Set
    End Property

    <Column(Name:="MessageReg", Storage:="_MessageReg", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property MessageReg() As String
        Get
            Return Me._MessageReg
        End Get
        Set(ByVal value As String)
            Me._MessageReg = value
        End Set
    End Property

    <Column(Name:="MessageUrgent", Storage:="_MessageUrgent", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property MessageUrgent() As String
        Get
            Return Me._MessageUrgent
        End Get
        Set(ByVal value As String)
            Me._MessageUrgent = value
        End Set
    End Property

    <Column(Name:="TPS", Storage:="_TPS", CanBeNull:=False)> _
    Public Property TPS() As Boolean
        Get
            Return Me._TPS
        End Get
        Set(ByVal value As Boolean)
            Me._TPS = value
        End Set
    End Property

    <Column(Name:="TVP", Storage:="_TVP", CanBeNull:=False)> _
    Public Property TVP() As Boolean
        Get
            Return Me._TVP
        End Get
        Set(ByVal value As Boolean)
            Me._TVP = value
        End Set
    End Property

    ''' <summary>
    ''' TVPTaux is a Double, so values such as 0.1 are not stored exactly, unlike the Decimal used
    ''' for FraisLivraison.
    ''' </summary>
    <Column(Name:="TVPTaux", Storage:="_TVPTaux", CanBeNull:=False)> _
    Public Property TVPTaux() As Double
        Get
            Return Me._TVPTaux
        End Get
        Set(ByVal value As Double)
            Me._TVPTaux = value
        End Set
    End Property

    ''' <summary>
    ''' These Integer IDs are non-nullable, so an unassigned one is written as 0 rather than NULL.
    ''' </summary>
    <Column(Name:="TermePaiementID", Storage:="_TermePaiementID", CanBeNull:=False)> _
    Public Property TermePaiementID() As Integer
        Get
            Return Me._TermePaiementID
        End Get
        Set(ByVal value As Integer)
            Me._TermePaiementID = value
        End Set
    End Property

    <Column(Name:="NumeroCompteAchatID", Storage:="_NumeroCompteAchatID", CanBeNull:=False)> _
    Public Property NumeroCompteAchatID() As Integer
        Get
            Return Me._NumeroCompteAchatID
        End Get
        Set(ByVal value As Integer)
            Me._NumeroCompteAchatID = value
        End Set
    End Property

    <Column(Name:="ExportFacture", Storage:="_ExportFacture", CanBeNull:=False)> _
    Public Property ExportFacture() As Boolean
        Get
            Return Me._ExportFacture
        End Get
        Set(ByVal value As Boolean)
            Me._ExportFacture = value
        End Set
    End Property

    <Column(Name:="TransactionPrefix", Storage:="_TransactionPrefix", CanBeNull:=False)> _
    Public Property TransactionPrefix() As Boolean
        Get
            Return Me._TransactionPrefix
        End Get
        Set(ByVal value As Boolean)
            Me._TransactionPrefix = value
        End Set
    End Property

    <Column(Name:="Courriel2", Storage:="_Courriel2", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Courriel2() As String
        Get
            Return Me._Courriel2
        End Get
        Set(ByVal value As String)
            Me._Courriel2 = value
        End Set
    End Property

    <Column(Name:="CourrielRetour", Storage:="_CourrielRetour", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property CourrielRetour() As String
        Get
            Return Me._CourrielRetour
        End Get
        Set(ByVal value As String)
            Me._CourrielRetour = value
        End Set
    End Property

    <Column(Name:="LivraisonTaxable", Storage:="_LivraisonTaxable", CanBeNull:=False)> _
    Public Property LivraisonTaxable() As Boolean
        Get
            Return Me._LivraisonTaxable
        End Get
        Set(ByVal value As Boolean)
            Me._LivraisonTaxable = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal keeps base-10 amounts exact in memory. The precision and scale actually kept are
    ''' decided by the column's own type.
    ''' </summary>
    <Column(Name:="FraisLivraison", Storage:="_FraisLivraison", CanBeNull:=False)> _
    Public Property FraisLivraison() As Decimal
        Get
            Return Me._FraisLivraison
        End Get
        Set(ByVal value As Decimal)
            Me._FraisLivraison = value
        End Set
    End Property

    <Column(Name:="TypeFrequence", Storage:="_TypeFrequence", CanBeNull:=False)> _
    Public Property TypeFrequence() As Boolean
        Get
            Return Me._TypeFrequence
        End Get
        Set(ByVal value As Boolean)
            Me._TypeFrequence = value
        End Set
    End Property

    ''' <summary>
    ''' DateFrequence is nullable, so Nothing means no date is set. Compare with TypeFrequence and
    ''' DelaiEntreLivraison, which always carry a value.
    ''' </summary>
    <Column(Name:="DateFrequence", Storage:="_DateFrequence", CanBeNull:=True)> _
    Public Property DateFrequence() As Nullable(Of Date)
        Get
            Return Me._DateFrequence
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me._DateFrequence = value
        End Set
    End Property

    <Column(Name:="DelaiEntreLivraison", Storage:="_DelaiEntreLivraison", CanBeNull:=False)> _
    Public Property DelaiEntreLivraison() As Byte
        Get
            Return Me._DelaiEntreLivraison
        End Get
        Set(ByVal value As Byte)
            Me._DelaiEntreLivraison = value
        End Set
    End Property

    <Column(Name:="FactureConfig", Storage:="_FactureConfig", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property FactureConfig() As String
        Get
            Return Me._FactureConfig
        End Get
        Set(ByVal value As String)
            Me._FactureConfig = value
        End Set
    End Property

    <Column(Name:="CommentaireDocument", Storage:="_CommentaireDocument", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property CommentaireDocument() As String
        Get
            Return Me._CommentaireDocument
        End Get
        Set(ByVal value As String)
            Me._CommentaireDocument = value
        End Set
    End Property

    <Column(Name:="DateDeRappel", Storage:="_DateDeRappel", CanBeNull:=True)> _
    Public Property DateDeRappel() As Nullable(Of Date)
        Get
            Return Me._DateDeRappel
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me._DateDeRappel = value
        End Set
    End Property

    ''' <summary>
    ''' The table is read through BrivorioDataContext.I on every access. Insert and Delete queue
    ''' changes on the context behind that table.
    ''' </summary>
    Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of Fournisseur)
        Get
            Return BrivorioDataContext.I.GetTable(Of Fournisseur)
        End Get
    End Property

    Public Shared Function GetByFournisseurID(FournisseurID As Guid) As Fournisseur
        ' FirstOrDefault becomes a SQL query for the first matching row. It returns Nothing when
        ' no row matches, so callers must check the result. Passing Guid.Empty finds nothing
        ' unless a row was saved with that key. The returned object is tracked by the context, so
        ' edits to it are saved by a later SubmitChanges.
        Return Table.FirstOrDefault(Function(f) f.FournisseurID = FournisseurID)
    End Function

    Public Shared Function GetByNumero(Numero As String) As Fournisseur
        ' The comparison runs on the server, so case and accent sensitivity follow the column's
        ' collation. If several rows share a Numero, the query has no ordering, so which one comes
        ' back is not fixed.
        Return Table.FirstOrDefault(Function(f) f.Numero = Numero)
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        ' InsertOnSubmit only queues the object, and nothing reaches the database yet. Queuing an
        ' object the context already tracks throws, so Insert must not be called twice on the same
        ' instance.
        Table.InsertOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub

    ''' <summary>
    ''' Deleting is an instance event raised only by Delete, so a handler must be attached to the
    ''' specific object being deleted. The sender passed is that object.
    ''' </summary>
    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
        ' The event fires before the row is queued, so handlers see the entity not yet marked for
        ' deletion and can queue related deletions on the same context first. An exception from a
        ' handler stops Delete before anything is queued.
        RaiseEvent Deleting(Me)
        ' DeleteOnSubmit needs an entity the context already tracks, such as one returned by
        ' GetByFournisseurID or GetByNumero. A freshly constructed Fournisseur that was never
        ' attached makes it throw.
        Table.DeleteOnSubmit(Me)
        If submit Then
            ' With submit True, the flush also carries out whatever the Deleting handlers queued,
            ' plus any other pending changes on the context, all in the same transaction.
            Table.Context.SubmitChanges()
        End If
    End Sub

End Class

End Namespace
