' Maps dramefen.dbo.ProduitFournisseur rows through LINQ to SQL attributes, linking a product to a
' supplier with cost, purchase quantities, tax flags and an active flag. Lookups, inserts and
' deletes all pass through the Table property and thus through BrivorioDataContext.I. Changes stay
' queued until a SubmitChanges runs on that context. Unlike ProduitACommander, the Guid key is not
' generated by the database, so it must be assigned before Insert.
Imports System.ComponentModel.DataAnnotations
Imports Brivorio.Database
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database
''' <summary>
''' Has Event: Deleting
''' </summary>
<Table(Name:="dramefen.dbo.ProduitFournisseur")>
Public Class ProduitFournisseur
#Region " Properties "
    ''' <summary>
    ''' Not marked IsDbGenerated: LINQ to SQL sends whatever value this holds, so set a new Guid
    ''' before Insert, or the insert collides with any row already using the same value.
    ''' </summary>
    Private _ProduitFournisseurID As Guid
    <Column(Name:="ProduitFournisseurID", Storage:="_ProduitFournisseurID", IsPrimaryKey:=True, CanBeNull:=False)>
    Public Property ProduitFournisseurID() As Guid
        Get
            Return _ProduitFournisseurID
        End Get
        Set(ByVal value As Guid)
            _ProduitFournisseurID = value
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

    Private _FK_FournisseurID As Guid
    <Column(Name:="FK_FournisseurID", Storage:="_FK_FournisseurID", CanBeNull:=False)>
    Public Property FK_FournisseurID() As Guid
        Get
            Return _FK_FournisseurID
        End Get
        Set(ByVal value As Guid)
            _FK_FournisseurID = value
        End Set
    End Property
    ''' <summary>
    ''' ParDefaut is a plain column; nothing in this class stops several rows for the same product
    ''' from all being True.
    ''' </summary>
    Private _ParDefaut As Boolean
    <Column(Name:="ParDefaut", Storage:="_ParDefaut", CanBeNull:=False)>
    Public Property ParDefaut() As Boolean
        Get
            Return _ParDefaut
        End Get
        Set(ByVal value As Boolean)
            _ParDefaut = value
        End Set
    End Property
    ''' <summary>
    ''' Cost and the quantity columns below are Double, while ProduitACommander keeps its quantities
    ''' as Decimal.
    ''' </summary>
    Private _CoutCaisse As Double
    <Column(Name:="CoutCaisse", Storage:="_CoutCaisse", CanBeNull:=False)>
    Public Property CoutCaisse() As Double
        Get
            Return _CoutCaisse
        End Get
        Set(ByVal value As Double)
            _CoutCaisse = value
        End Set
    End Property
    ''' <summary>
    ''' DisplayFormat is a DataAnnotations hint read by data-bound UI, not by LINQ to SQL; it keeps
    ''' an empty entry as an empty string instead of turning it into Nothing, so CodeFourn can hold
    ''' either.
    ''' </summary>
    Private _CodeFourn As String
    <Column(Name:="CodeFourn", Storage:="_CodeFourn", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property CodeFourn() As String
        Get
            Return _CodeFourn
        End Get
        Set(ByVal value As String)
            _CodeFourn = value
        End Set
    End Property
    Private _EnCommande As Boolean
    <Column(Name:="EnCommande", Storage:="_EnCommande", CanBeNull:=False)>
    Public Property EnCommande() As Boolean
        Get
            Return _EnCommande
        End Get
        Set(ByVal value As Boolean)
            _EnCommande = value
        End Set
    End Property
    Private _QteCommande As Double
    <Column(Name:="QteCommande", Storage:="_QteCommande", CanBeNull:=False)>
    Public Property QteCommande() As Double
        Get
            Return _QteCommande
        End Get
        Set(ByVal value As Double)
            _QteCommande = value
        End Set
    End Property
    ''' <summary>
    ''' Same DisplayFormat rule as CodeFourn; the Provenance text sits beside the FK_ProvenanceID
    ''' key further down, and nothing here ties the two together.
    ''' </summary>
    Private _Provenance As String
    <Column(Name:="Provenance", Storage:="_Provenance", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Provenance() As String
        Get
            Return _Provenance
        End Get
        Set(ByVal value As String)
            _Provenance = value
        End Set
    End Property
    ''' <summary>
    ''' Quantité présente dans une mesure d'achat
    ''' </summary>
    Private _QteParMesure As Double
    <Column(Name:="QteParMesure", Storage:="_QteParMesure", CanBeNull:=False)>
    Public Property QteParMesure() As Double
        Get
            Return _QteParMesure
        End Get
        Set(ByVal value As Double)
            _QteParMesure = value
        End Set
    End Property
    Private _Multiple As Double
    <Column(Name:="Multiple", Storage:="_Multiple", CanBeNull:=False)>
    Public Property Multiple() As Double
        Get
            Return _Multiple
        End Get
        Set(ByVal value As Double)
            _Multiple = value
        End Set
    End Property
    Private _QteMesure As Double
    <Column(Name:="QteMesure", Storage:="_QteMesure", CanBeNull:=False)>
    Public Property QteMesure() As Double
        Get
            Return _QteMesure
        End Get
        Set(ByVal value As Double)
            _QteMesure = value
        End Set
    End Property
    ''' <summary>
    ''' Ne pas modifier Achat, utiliser entrée inventaire.  Utiliser QteMesure pour les achats à l'unité (good thing cause Achat par pièces est pas supporté sauf pour fourn interne)
    ''' </summary>
    Private _MultipleAchat As Double
    <Column(Name:="MultipleAchat", Storage:="_MultipleAchat", CanBeNull:=False)>
    Public Property MultipleAchat() As Double
        Get
            Return _MultipleAchat
        End Get
        Set(ByVal value As Double)
            _MultipleAchat = value
        End Set
    End Property
    Private _NonConsigneAchat As Boolean
    <Column(Name:="NonConsigneAchat", Storage:="_NonConsigneAchat", CanBeNull:=False)>
    Public Property NonConsigneAchat() As Boolean
        Get
            Return _NonConsigneAchat
        End Get
        Set(ByVal value As Boolean)
            _NonConsigneAchat = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as Byte rather than Boolean, so it can hold values other than 0 and 1, unlike the
    ''' TpsApplicable and TvqApplicable flags below.
    ''' </summary>
    Private _NonTaxableAchat As Byte
    <Column(Name:="NonTaxableAchat", Storage:="_NonTaxableAchat", CanBeNull:=False)>
    Public Property NonTaxableAchat() As Byte
        Get
            Return _NonTaxableAchat
        End Get
        Set(ByVal value As Byte)
            _NonTaxableAchat = value
        End Set
    End Property
    Private _TpsApplicable As Boolean
    <Column(Name:="TpsApplicable", Storage:="_TpsApplicable", CanBeNull:=False)>
    Public Property TpsApplicable() As Boolean
        Get
            Return _TpsApplicable
        End Get
        Set(ByVal value As Boolean)
            _TpsApplicable = value
        End Set
    End Property
    Private _TvqApplicable As Boolean
    <Column(Name:="TvqApplicable", Storage:="_TvqApplicable", CanBeNull:=False)>
    Public Property TvqApplicable() As Boolean
        Get
            Return _TvqApplicable
        End Get
        Set(ByVal value As Boolean)
            _TvqApplicable = value
        End Set
    End Property
    Private _Actif As Boolean
    <Column(Name:="Actif", Storage:="_Actif", CanBeNull:=False)>
    Public Property Actif() As Boolean
        Get
            Return _Actif
        End Get
        Set(ByVal value As Boolean)
            _Actif = value
        End Set
    End Property

    ''' <summary>
    ''' Integer? maps a NULL column to Nothing, so callers must test HasValue before using the
    ''' value.
    ''' </summary>
    Private _FK_ProvenanceID As Integer?
    <Column(Name:="FK_ProvenanceID", Storage:="_FK_ProvenanceID", CanBeNull:=True)>
    Public Property FK_ProvenanceID() As Integer?
        Get
            Return _FK_ProvenanceID
        End Get
        Set(ByVal value As Integer?)
            _FK_ProvenanceID = value
        End Set
    End Property

#End Region
#Region " Queries "
    ''' <summary>
    ''' Each access asks BrivorioDataContext.I for the table again, so every helper below works on
    ''' the context it returns at that moment.
    ''' </summary>
    Public Shared ReadOnly Property Table() As Table(Of ProduitFournisseur)
        Get
            Return BrivorioDataContext.I.GetTable(Of ProduitFournisseur)()
        End Get
    End Property
    Public Shared Function GetByProduitFournisseurID(ByVal ProduitFournisseurID As Guid) As ProduitFournisseur
        ' Translated to SQL; FirstOrDefault yields Nothing when no row has the given key.
        Return (From p As ProduitFournisseur In Table Where p.ProduitFournisseurID = ProduitFournisseurID).FirstOrDefault
    End Function
#End Region
#Region " Subimit "
    ''' <summary>
    ''' Queues the row; with submit True, SubmitChanges writes every pending change on the context,
    ''' and a duplicate ProduitFournisseurID shows up here as an exception from the database.
    ''' </summary>
    Public Sub Insert(Optional ByVal submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub
    Public Event Deleting(ByVal sender As Object)
    ''' <summary>
    ''' Raises Deleting first so handlers can act while the entity is still attached; with submit
    ''' False the delete stays pending until the next SubmitChanges on the same context.
    ''' </summary>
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
