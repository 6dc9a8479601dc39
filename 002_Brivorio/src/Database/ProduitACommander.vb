' Maps rows of dramefen.dbo.ProduitACommander to objects through LINQ to SQL attributes, and adds
' a shared lookup plus instance Insert and Delete helpers. All of these go through the Table
' property, which takes the table from BrivorioDataContext.I. Queued inserts and deletes therefore
' wait in that context's change set until SubmitChanges runs. The key is filled in by the
' database, so it means something only after a submit. The constructor gives DateCreation a value
' that SqlDateTime can represent.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Namespace Database
''' <summary>
''' Maps one row of dramefen.dbo.ProduitACommander. Unlike ProduitFournisseur, its key is generated
''' by the database.
''' </summary>
<Table(Name:="dramefen.dbo.ProduitACommander")> Public Class ProduitACommander
#Region " Properties "
    ''' <summary>
    ''' Storage points LINQ to SQL at this field, so values loaded from or written back to the
    ''' database bypass the property setter; logic added to any setter in this class will not run
    ''' when rows are materialized.
    ''' </summary>
    Private _ID As Integer
    ''' <summary>
    ''' IsDbGenerated makes LINQ to SQL leave ID out of the INSERT and read the generated value back
    ''' into _ID after SubmitChanges; until then a new instance holds 0, so GetByID cannot find it
    ''' yet.
    ''' </summary>
    <Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)>
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property
    Private _FK_ProduitID As Guid
    <Column(Name:="FK_ProduitID", Storage:="_FK_ProduitID", CanBeNull:=False)>
    Public Property FK_ProduitID() As Guid
        Get
            Return _FK_ProduitID
        End Get
        Set(ByVal value As Guid)
            _FK_ProduitID = value
        End Set
    End Property
    Private _Type As Byte
    <Column(Name:="Type", Storage:="_Type", CanBeNull:=False)>
    Public Property Type() As Byte
        Get
            Return _Type
        End Get
        Set(ByVal value As Byte)
            _Type = value
        End Set
    End Property
    Private _Statut As Byte
    <Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False)>
    Public Property Statut() As Byte
        Get
            Return _Statut
        End Get
        Set(ByVal value As Byte)
            _Statut = value
        End Set
    End Property
    Private _QteC As Decimal
    <Column(Name:="QteC", Storage:="_QteC", CanBeNull:=False)>
    Public Property QteC() As Decimal
        Get
            Return _QteC
        End Get
        Set(ByVal value As Decimal)
            _QteC = value
        End Set
    End Property
    Private _QteR As Decimal
    <Column(Name:="QteR", Storage:="_QteR", CanBeNull:=False)>
    Public Property QteR() As Decimal
        Get
            Return _QteR
        End Get
        Set(ByVal value As Decimal)
            _QteR = value
        End Set
    End Property
    Private _DateCreation As Date
    <Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=False)>
    Public Property DateCreation() As Date
        Get
            Return _DateCreation
        End Get
        Set(ByVal value As Date)
            _DateCreation = value
        End Set
    End Property
    ''' <summary>
    ''' Date? columns map NULL to Nothing, and the nullable Guid? keys below work the same way, so
    ''' callers must test HasValue before reading them.
    ''' </summary>
    Private _DateReservation As Date?
    <Column(Name:="DateReservation", Storage:="_DateReservation", CanBeNull:=True)>
    Public Property DateReservation() As Date?
        Get
            Return _DateReservation
        End Get
        Set(ByVal value As Date?)
            _DateReservation = value
        End Set
    End Property
    Private _DateFermeture As Date?
    <Column(Name:="DateFermeture", Storage:="_DateFermeture", CanBeNull:=True)>
    Public Property DateFermeture() As Date?
        Get
            Return _DateFermeture
        End Get
        Set(ByVal value As Date?)
            _DateFermeture = value
        End Set
    End Property
    Private _FK_RecetteID As Guid?
    <Column(Name:="FK_RecetteID", Storage:="_FK_RecetteID", CanBeNull:=True)>
    Public Property FK_RecetteID() As Guid?
        Get
            Return _FK_RecetteID
        End Get
        Set(ByVal value As Guid?)
            _FK_RecetteID = value
        End Set
    End Property

    Private _FK_MembreID As Guid?
    <Column(Name:="FK_MembreID", Storage:="_FK_MembreID", CanBeNull:=True)>
    Public Property FK_MembreID() As Guid?
        Get
            Return _FK_MembreID
        End Get
        Set(ByVal value As Guid?)
            _FK_MembreID = value
        End Set
    End Property

    Private _FK_InvTransactionID As Guid?
    <Column(Name:="FK_InvTransactionID", Storage:="_FK_InvTransactionID", CanBeNull:=True)>
    Public Property FK_InvTransactionID() As Guid?
        Get
            Return _FK_InvTransactionID
        End Get
        Set(ByVal value As Guid?)
            _FK_InvTransactionID = value
        End Set
    End Property

    Private _FK_PaiementID As Guid?
    <Column(Name:="FK_PaiementID", Storage:="_FK_PaiementID", CanBeNull:=True)>
    Public Property FK_PaiementID() As Guid?
        Get
            Return _FK_PaiementID
        End Get
        Set(ByVal value As Guid?)
            _FK_PaiementID = value
        End Set
    End Property

    ''' <summary>
    ''' A Date left at its default lies below the smallest value SqlDateTime can hold, so an insert
    ''' with an unset DateCreation would be rejected; starting from SqlDateTime.MinValue keeps the
    ''' row storable until a caller sets a real value.
    ''' </summary>
    Public Sub New()
        DateCreation = SqlTypes.SqlDateTime.MinValue
    End Sub

#End Region
#Region " Queries "
    ''' <summary>
    ''' Reads BrivorioDataContext.I again on every access, so queries and submits act on whatever
    ''' context it returns at that moment.
    ''' </summary>
    Public Shared ReadOnly Property Table() As Table(Of ProduitACommander)
        Get
            Return BrivorioDataContext.I.GetTable(Of ProduitACommander)()
        End Get
    End Property
    Public Shared Function GetByID(ByVal ID As Integer) As ProduitACommander
        ' The Where clause is translated to SQL, and FirstOrDefault returns Nothing when no row
        ' has this ID, so callers must check for Nothing.
        Return (From p As ProduitACommander In Table Where p.ID = ID).FirstOrDefault
    End Function


#End Region
#Region " Subimit "

    ''' <summary>
    ''' With submit False the row is only queued and ID stays 0; with True, SubmitChanges writes
    ''' every pending change on the context, not just this row, and any database failure surfaces
    ''' here as an exception.
    ''' </summary>
    Public Sub Insert(Optional ByVal submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub

    Public Event Deleting(ByVal sender As Object)
    Public Sub Delete(Optional ByVal submit As Boolean = False)
        ' Deleting fires before the row is queued, so handlers see the entity still attached and
        ' can deal with dependent rows first; if a handler throws, nothing is queued.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub
#End Region
End Class
End Namespace
