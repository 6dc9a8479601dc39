' Maps one row of the Etiquette table to an object for LINQ to SQL and adds lookups, insert and
' delete helpers, and two conversions. Column attributes bind each property to its column through
' the private field. All reads and writes go through the shared Table property. Insert and Delete
' only queue work on that table's context unless submit is True, so several changes can be batched
' into one SubmitChanges. SectionsList turns the Sections text column into a string array and
' back, and DoSetNouvEtiqReq copies the stored byte setting onto a Produit as a flag.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq.Mapping

Namespace Database
<Table(Name:="dramefen.dbo.Etiquette")> _
Public Class Etiquette
    Private _ID As Integer
    Private _InstallID As Integer?
    Private _Visible As Boolean
    Private _Nom As String
    Private _Description As String
    Private _Content As System.Data.Linq.Binary
    Private _Sections As String
    Private _DemanderQte As Boolean
    ''' <summary>
    ''' A byte rather than a Boolean, so more than two values can be stored; DoSetNouvEtiqReq acts
    ''' only on 0 and 1.
    ''' </summary>
    Private _SetNouvEtiqReq As Byte
    Private _Caisse As Boolean
    Private _GenDeductInv As Boolean
    Private _Update As Boolean
    Private _Version As DateTime
    Private _InstallVersion As String

    ''' <summary>
    ''' Storage makes LINQ to SQL read and write _ID directly, bypassing the setter. With
    ''' IsDbGenerated, a new object keeps ID 0 until SubmitChanges fetches the key the database
    ''' assigned.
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

    <Column(Storage:="_InstallID", Name:="InstallID", CanBeNull:=True)>
    Public Property InstallID As Integer?
        Get
            Return Me._InstallID
        End Get
        Set(ByVal value As Integer?)
            Me._InstallID = value
        End Set
    End Property

    <Column(Storage:="_Visible", Name:="Visible", CanBeNull:=False)>
    Public Property Visible() As Boolean
        Get
            Return Me._Visible
        End Get
        Set(ByVal value As Boolean)
            Me._Visible = value
        End Set
    End Property

    ''' <summary>
    ''' ConvertEmptyStringToNull False keeps an empty name as an empty string in annotation-aware
    ''' data binding, which matters because this column is declared non-null.
    ''' </summary>
    <Column(Storage:="_Nom", Name:="Nom", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Nom() As String
        Get
            Return Me._Nom
        End Get
        Set(ByVal value As String)
            Me._Nom = value
        End Set
    End Property

    <Column(Storage:="_Description", Name:="Description", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal value As String)
            Me._Description = value
        End Set
    End Property

    <Column(Storage:="_Content", Name:="Content", CanBeNull:=True)>
    Public Property Content() As System.Data.Linq.Binary
        Get
            Return Me._Content
        End Get
        Set(ByVal value As System.Data.Linq.Binary)
            Me._Content = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the serialized text behind SectionsList and is non-null, so even an empty set of
    ''' sections is stored as serialized text.
    ''' </summary>
    <Column(Storage:="_Sections", Name:="Sections", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Sections() As String
        Get
            Return Me._Sections
        End Get
        Set(ByVal value As String)
            Me._Sections = value
        End Set
    End Property

    <Column(Storage:="_DemanderQte", Name:="DemanderQte", CanBeNull:=False)>
    Public Property DemanderQte() As Boolean
        Get
            Return Me._DemanderQte
        End Get
        Set(ByVal value As Boolean)
            Me._DemanderQte = value
        End Set
    End Property

    <Column(Storage:="_SetNouvEtiqReq", Name:="SetNouvEtiqReq", CanBeNull:=False)>
    Public Property SetNouvEtiqReq() As Byte
        Get
            Return Me._SetNouvEtiqReq
        End Get
        Set(ByVal value As Byte)
            Me._SetNouvEtiqReq = value
        End Set
    End Property

    <Column(Storage:="_Caisse", Name:="Caisse", CanBeNull:=False)>
    Public Property Caisse() As Boolean
        Get
            Return Me._Caisse
        End Get
        Set(ByVal value As Boolean)
            Me._Caisse = value
        End Set
    End Property

    <Column(Storage:="_GenDeductInv", Name:="GenDeductInv", CanBeNull:=False)>
    Public Property GenDeductInv() As Boolean
        Get
            Return Me._GenDeductInv
        End Get
        Set(ByVal value As Boolean)
            Me._GenDeductInv = value
        End Set
    End Property

    <Column(Storage:="_Update", Name:="Update", CanBeNull:=False)>
    Public Property Update() As Boolean
        Get
            Return Me._Update
        End Get
        Set(ByVal value As Boolean)
            Me._Update = value
        End Set
    End Property

    <Column(Storage:="_Version", Name:="Version", CanBeNull:=False)>
    Public Property Version() As System.DateTime
        Get
            Return Me._Version
        End Get
        Set(ByVal value As System.DateTime)
            Me._Version = value
        End Set
    End Property

    <Column(Storage:="_InstallVersion", Name:="InstallVersion", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property InstallVersion() As String
        Get
            Return Me._InstallVersion
        End Get
        Set(ByVal value As String)
            Me._InstallVersion = value
        End Set
    End Property

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of Etiquette)
        Get
            ' Every call uses the one shared BrivorioDataContext.I, so all entities queue their
            ' changes in the same context.
            Return BrivorioDataContext.I.GetTable(Of Etiquette)()
        End Get
    End Property

    Public Shared Function GetByID(ByVal ID As Integer) As Etiquette
        ' Runs as a SQL query and returns Nothing when no row has this ID.
        Return Etiquette.Table.FirstOrDefault(Function(e) e.ID = ID)
    End Function

    Public Shared Function GetByNom(ByVal Nom As String) As Etiquette
        ' Nothing here makes names unique. If several rows share a name, whichever row the
        ' unordered query yields first is returned.
        Return Etiquette.Table.FirstOrDefault(Function(e) e.Nom = Nom)
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        ' With submit True, SubmitChanges sends every change pending on the shared context, not
        ' just this insert; with False the row waits for the next SubmitChanges.
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
        ' Raised before the row is queued for deletion, so handlers still see an attached entity
        ' and can queue related changes that go out in the same SubmitChanges.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Property SectionsList As String()
        Get
            ' Sections is deserialized on every read, and Sections only changes when an array is
            ' assigned through the setter, so edits to a returned array must be assigned back to
            ' be kept.
            Return Serialization.Serialization.DeserializeArray(Of String)(Me.Sections)
        End Get
        Set(value As String())
            Me.Sections = Serialization.Serialization.Serialize(Of String())(value)
        End Set
    End Property

    Public Sub New()
        ' DateTime's default lies before the earliest date a SQL datetime column accepts, so a new
        ' row starts at the SQL minimum to stay insertable.
        Me.Version = CType(SqlTypes.SqlDateTime.MinValue, DateTime)
        Me.Visible = True
    End Sub

    Public Shared Function GetByInstallID(installID As Integer) As Etiquette
        ' The HasValue guard makes rows with a null InstallID never match, whatever installID is
        ' passed.
        Return Etiquette.Table.FirstOrDefault(Function(e) (e.InstallID.HasValue AndAlso e.InstallID.Value = installID))
    End Function

    Public Sub DoSetNouvEtiqReq(produit As Database.Produit)
        ' There is no Case Else: any value other than 0 or 1 leaves produit.NouvEtiqReq as it was.
        ' The flag is only set on the passed object and is not submitted here.
        Select Case SetNouvEtiqReq
            Case 1 : produit.NouvEtiqReq = True
            Case 0 : produit.NouvEtiqReq = False
        End Select
    End Sub
End Class

End Namespace
