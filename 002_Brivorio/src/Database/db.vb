' Maps four delivery tables of the les3piliers database to LINQ to SQL entity classes that all
' share one shape. Private fields back the column properties, and a shared Table property fetches
' the typed table from BrivorioDataContext.I on every access. Each class has a FirstOrDefault key
' lookup, plus Insert and Delete methods that queue changes on that table. Because every class
' reaches its table through that same shared member, changes queued by any of them are written
' together by whichever call next runs SubmitChanges. Delete raises a Deleting event before
' queuing the removal.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports System

Namespace Database
    ''' <summary>
    ''' Both columns are mapped as primary key, so a row is identified by the pair of service ID and
    ''' postal code; one service can have many postal codes and one postal code many services.
    ''' </summary>
    <Table(Name:="les3piliers.dbo.LivraisonServiceCodePostal")> _
    Public Class LivraisonServiceCodePostal
        Public Delegate Sub DeletingEventHandler(ByVal sender As Object)
        ''' <summary>
        ''' Raised by Delete before the entity is queued for removal, with the entity itself as
        ''' sender.
        ''' </summary>
        Public Event Deleting As DeletingEventHandler

        Private _FK_CommandeWebServiceLivraisonID As Guid
        Private _CodePostal As String

        ''' <summary>
        ''' Storage names the private field, so LINQ to SQL reads and writes the field directly when
        ''' loading rows and tracking changes, without running this setter.
        ''' </summary>
        <Column(Name:="FK_CommandeWebServiceLivraisonID", Storage:="_FK_CommandeWebServiceLivraisonID", IsPrimaryKey:=True, CanBeNull:=False)> _
        Public Property FK_CommandeWebServiceLivraisonID() As Guid
            Get
                Return _FK_CommandeWebServiceLivraisonID
            End Get
            Set(ByVal value As Guid)
                _FK_CommandeWebServiceLivraisonID = value
            End Set
        End Property

        ''' <summary>
        ''' ConvertEmptyStringToNull False keeps an empty value from data-bound input as an empty
        ''' string rather than Nothing, which matters because the column is mapped with CanBeNull
        ''' False.
        ''' </summary>
        <Column(Name:="CodePostal", Storage:="_CodePostal", IsPrimaryKey:=True, CanBeNull:=False)> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property CodePostal() As String
            Get
                Return _CodePostal
            End Get
            Set(ByVal value As String)
                _CodePostal = value
            End Set
        End Property

        ''' <summary>
        ''' Fetched anew on each access, so every query, insert and delete in this class goes
        ''' through whatever BrivorioDataContext.I returns at that moment.
        ''' </summary>
        Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of LivraisonServiceCodePostal)
            Get
                Return BrivorioDataContext.I.GetTable(Of LivraisonServiceCodePostal)()
            End Get
        End Property

        Public Shared Function GetByFK_CommandeWebServiceLivraisonIDAndCodePostal(ByVal FK_CommandeWebServiceLivraisonID As Guid, ByVal CodePostal As String) As LivraisonServiceCodePostal
            ' Both arguments together form the mapped key, so at most one row can match; the
            ' result is Nothing when the service has no entry for that postal code.
            Return Table.FirstOrDefault(Function(e) e.FK_CommandeWebServiceLivraisonID = FK_CommandeWebServiceLivraisonID And e.CodePostal = CodePostal)
        End Function

        ''' <summary>
        ''' With submit False the row is only queued and reaches the database on the next
        ''' SubmitChanges on the same context; with submit True, SubmitChanges writes every pending
        ''' change on that context, not only this row, and any exception it throws reaches the
        ''' caller.
        ''' </summary>
        Public Sub Insert(Optional ByVal submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()

        End Sub

        Public Sub Delete(Optional ByVal submit As Boolean = False)
            ' Handlers run before DeleteOnSubmit, so changes they queue on the same context go out
            ' in the same SubmitChanges when submit is True; with no subscribers RaiseEvent does
            ' nothing.
            RaiseEvent Deleting(Me)

            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

    End Class

    ''' <summary>
    ''' The service and JourSem columns form the key, so the mapping makes the pair of service
    ''' and JourSem unique.
    ''' </summary>
    <Table(Name:="les3piliers.dbo.LivraisonServiceDispo")> _
    Public Class LivraisonServiceDispo
        Public Delegate Sub DeletingEventHandler(ByVal sender As Object)
        Public Event Deleting As DeletingEventHandler

        Private _FK_CommandeWebServiceLivraisonID As Guid
        Private _JourSem As String
        Private _HeureDebut As Integer
        Private _HeureFin As Integer
        ''' <summary>
        ''' Nullable because the column is mapped with CanBeNull True, so a database NULL arrives as
        ''' Nothing; HeureDebut and HeureFin always hold a value, 0 on a new object until set.
        ''' </summary>
        Private _MinuteMax As Nullable(Of Integer)

        <Column(Name:="FK_CommandeWebServiceLivraisonID", Storage:="_FK_CommandeWebServiceLivraisonID", IsPrimaryKey:=True, CanBeNull:=False)> _
        Public Property FK_CommandeWebServiceLivraisonID() As Guid
            Get
                Return _FK_CommandeWebServiceLivraisonID
            End Get
            Set(ByVal value As Guid)
                _FK_CommandeWebServiceLivraisonID = value
            End Set
        End Property

        <Column(Name:="JourSem", Storage:="_JourSem", IsPrimaryKey:=True, CanBeNull:=False)> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property JourSem() As String
            Get
                Return _JourSem
            End Get
            Set(ByVal value As String)
                _JourSem = value
            End Set
        End Property

        <Column(Name:="HeureDebut", Storage:="_HeureDebut", CanBeNull:=False)> _
        Public Property HeureDebut() As Integer
            Get
                Return _HeureDebut
            End Get
            Set(ByVal value As Integer)
                _HeureDebut = value
            End Set
        End Property

        <Column(Name:="HeureFin", Storage:="_HeureFin", CanBeNull:=False)> _
        Public Property HeureFin() As Integer
            Get
                Return _HeureFin
            End Get
            Set(ByVal value As Integer)
                _HeureFin = value
            End Set
        End Property

        <Column(Name:="MinuteMax", Storage:="_MinuteMax", CanBeNull:=True)> _
        Public Property MinuteMax() As Nullable(Of Integer)
            Get
                Return _MinuteMax
            End Get
            Set(ByVal value As Nullable(Of Integer))
                _MinuteMax = value
            End Set
        End Property

        Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of LivraisonServiceDispo)
            Get
                Return BrivorioDataContext.I.GetTable(Of LivraisonServiceDispo)()
            End Get
        End Property

        Public Shared Function GetByFK_CommandeWebServiceLivraisonIDAndJourSem(ByVal FK_CommandeWebServiceLivraisonID As Guid, ByVal JourSem As String) As LivraisonServiceDispo
            ' Lookup on the full key, so at most one row matches; Nothing when the service has no
            ' row for the given JourSem.
            Return Table.FirstOrDefault(Function(e) e.FK_CommandeWebServiceLivraisonID = FK_CommandeWebServiceLivraisonID And e.JourSem = JourSem)
        End Function

        Public Sub Insert(Optional ByVal submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            ' Same queuing rule as the other Insert methods: without submit, the row waits for a
            ' later SubmitChanges on the shared context.
            If submit Then Table.Context.SubmitChanges()

        End Sub

        Public Sub Delete(Optional ByVal submit As Boolean = False)
            ' Subscribers are notified first, even if the later SubmitChanges fails.
            RaiseEvent Deleting(Me)

            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

    End Class

End Namespace

Namespace Database
    <Table(Name:="les3piliers.dbo.LivraisonStatut")> _
    Public Class LivraisonStatut
        Public Delegate Sub DeletingEventHandler(ByVal sender As Object)
        Public Event Deleting As DeletingEventHandler

        ''' <summary>
        ''' The ID column is not marked IsDbGenerated, so Insert sends whatever ID the object holds,
        ''' 0 if it was never set.
        ''' </summary>
        Private _ID As Integer
        Private _Description As String
        Private _DescriptionLongue As String

        <Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=True, CanBeNull:=False)> _
        Public Property ID() As Integer
            Get
                Return _ID
            End Get
            Set(ByVal value As Integer)
                _ID = value
            End Set
        End Property

        <Column(Name:="Description", Storage:="_Description", CanBeNull:=False)> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal value As String)
                _Description = value
            End Set
        End Property

        <Column(Name:="DescriptionLongue", Storage:="_DescriptionLongue", CanBeNull:=False)> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property DescriptionLongue() As String
            Get
                Return _DescriptionLongue
            End Get
            Set(ByVal value As String)
                _DescriptionLongue = value
            End Set
        End Property

        Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of LivraisonStatut)
            Get
                Return BrivorioDataContext.I.GetTable(Of LivraisonStatut)()
            End Get
        End Property

        Public Shared Function GetByID(ByVal ID As Integer) As LivraisonStatut
            ' Returns Nothing for an ID with no row.
            Return Table.FirstOrDefault(Function(e) e.ID = ID)
        End Function

        Public Sub Insert(Optional ByVal submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()

        End Sub

        Public Sub Delete(Optional ByVal submit As Boolean = False)
            RaiseEvent Deleting(Me)

            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

    End Class

End Namespace

Namespace Database
    <Table(Name:="les3piliers.dbo.LivraisonTarif")> _
    Public Class LivraisonTarif
        Public Delegate Sub DeletingEventHandler(ByVal sender As Object)
        Public Event Deleting As DeletingEventHandler

        ''' <summary>
        ''' CodePostal is the only mapped key, so the table holds at most one tariff per postal
        ''' code; TypeProduit, Statut and EstPrixFixe are plain columns and do not widen the key.
        ''' </summary>
        Private _CodePostal As String
        Private _FraisLivraison As Double
        Private _TypeProduit As String
        Private _Statut As Boolean
        Private _EstPrixFixe As Boolean

        <Column(Name:="CodePostal", Storage:="_CodePostal", IsPrimaryKey:=True, CanBeNull:=False)> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property CodePostal() As String
            Get
                Return _CodePostal
            End Get
            Set(ByVal value As String)
                _CodePostal = value
            End Set
        End Property

        <Column(Name:="FraisLivraison", Storage:="_FraisLivraison", CanBeNull:=False)> _
        Public Property FraisLivraison() As Double
            Get
                Return _FraisLivraison
            End Get
            Set(ByVal value As Double)
                _FraisLivraison = value
            End Set
        End Property

        <Column(Name:="TypeProduit", Storage:="_TypeProduit", CanBeNull:=False)> _
        <DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property TypeProduit() As String
            Get
                Return _TypeProduit
            End Get
            Set(ByVal value As String)
                _TypeProduit = value
            End Set
        End Property

        <Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False)> _
        Public Property Statut() As Boolean
            Get
                Return _Statut
            End Get
            Set(ByVal value As Boolean)
                _Statut = value
            End Set
        End Property

        <Column(Name:="EstPrixFixe", Storage:="_EstPrixFixe", CanBeNull:=False)> _
        Public Property EstPrixFixe() As Boolean
            Get
                Return _EstPrixFixe
            End Get
            Set(ByVal value As Boolean)
                _EstPrixFixe = value
            End Set
        End Property

        Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of LivraisonTarif)
            Get
                Return BrivorioDataContext.I.GetTable(Of LivraisonTarif)()
            End Get
        End Property

        Public Shared Function GetByCodePostal(ByVal CodePostal As String) As LivraisonTarif
            ' Returns the single row for that postal code whatever its Statut, with no filtering
            ' on that flag, or Nothing when the code has no tariff.
            Return Table.FirstOrDefault(Function(e) e.CodePostal = CodePostal)
        End Function

        Public Sub Insert(Optional ByVal submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            ' Submitting here also flushes any other pending inserts or deletes queued on the same
            ' context.
            If submit Then Table.Context.SubmitChanges()

        End Sub

        Public Sub Delete(Optional ByVal submit As Boolean = False)
            ' Raised before queuing so subscribers can act while the tariff is still a normal
            ' tracked entity.
            RaiseEvent Deleting(Me)

            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

    End Class

End Namespace
