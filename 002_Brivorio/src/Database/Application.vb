' Maps rows of the Application table in the dramefen database through LINQ to SQL, keyed by a
' string ID, with links to ApplicationFile rows and to the ApplicationFileInfo of the main
' executable. Lookups, inserts and deletes all reach the database through the shared Table
' property and the one BrivorioDataContext.I context, and they queue changes unless submit is
' True. A fixed set of shared instances with known IDs is built in memory rather than read from
' the database, and Values gathers them through Util.GetSelfConstants. CreateURL turns an
' instance's ID and any arguments into a brivorio: link.
Imports System.Collections.ObjectModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports Brivorio.Database

Namespace Database

    <Table(Name:="dramefen.dbo.Application")> _
    Public Class Application

#Region "Columns"

        ''' <summary>
        ''' The key is not database-generated, so the caller must set a unique ID before Insert; the
        ''' shared instances below use short uppercase codes such as CAISSE.
        ''' </summary>
        Private _ID As String
        '<summary>Column ID</summary>
        <Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=True, CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property ID() As String
            Get
                Return Me._ID
            End Get
            Set(ByVal value As String)
                Me._ID = value
            End Set
        End Property

        Private _Nom As String
        '<summary>Column Nom</summary>
        <Column(Name:="Nom", Storage:="_Nom", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property Nom() As String
            Get
                Return Me._Nom
            End Get
            Set(ByVal value As String)
                Me._Nom = value
            End Set
        End Property

        Private _Description As String
        '<summary>Column Description</summary>
        <Column(Name:="Description", Storage:="_Description", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property Description() As String
            Get
                Return Me._Description
            End Get
            Set(ByVal value As String)
                Me._Description = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to False; every shared instance sets it to True except Installateur,
        ''' ServeurCentral and Lanceur.
        ''' </summary>
        Private _Launchable As Boolean
        '<summary>Column Launchable</summary>
        <Column(Name:="Launchable", Storage:="_Launchable", CanBeNull:=False)> _
        Public Property Launchable() As Boolean
            Get
                Return Me._Launchable
            End Get
            Set(ByVal value As Boolean)
                Me._Launchable = value
            End Set
        End Property

        ''' <summary>
        ''' Integer and non-null, so an Application built without it, as every shared instance is,
        ''' holds 0; MainExecutableFile joins on this value.
        ''' </summary>
        Private _FK_MainExecutableFileID As Integer
        '<summary>Column FK_MainExecutableFileID</summary>
        <Column(Name:="FK_MainExecutableFileID", Storage:="_FK_MainExecutableFileID", CanBeNull:=False)> _
        Public Property FK_MainExecutableFileID() As Integer
            Get
                Return Me._FK_MainExecutableFileID
            End Get
            Set(ByVal value As Integer)
                Me._FK_MainExecutableFileID = value
            End Set
        End Property
        
#End Region


        '<summary>The table of applications.</summary>
        Public Shared ReadOnly Property Table As Table(Of Application)
            Get
                ' Uses the same shared context as the other tables, so changes queued through any
                ' of them are submitted together.
                Return BrivorioDataContext.I.GetTable(Of Application)()
            End Get
        End Property

        '<summary>Get application definition by key(s).</summary>
        Public Shared Function GetByID(ByVal ID As String) As Application
            ' Runs a query on each call and returns Nothing when no row has this ID.
            Return Table.Where(Function(a) a.ID = ID).FirstOrDefault()
        End Function


        '<summary>Insert application definition.</summary>
        Public Sub Insert(Optional ByVal submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            ' Submits every pending change in the shared context, not just this definition.
            If submit Then Table.Context.SubmitChanges()
        End Sub

        '<summary>Raised when a applications definition is being deleted from the DB.</summary>
        Public Event Deleting(ByVal sender As Object)
        '<summary>Delete application definition.</summary>
        Public Sub Delete(Optional ByVal submit As Boolean = False)
            ' Raised before DeleteOnSubmit, so handlers see the definition still tracked; anything
            ' they queue goes into the same SubmitChanges when submit is True.
            RaiseEvent Deleting(Me)
            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub


#Region "Child Objects"

#Region "Files"
        ''' <summary>
        ''' OtherKey names the ApplicationFile column matched against this class's primary key ID,
        ''' so the set holds the ApplicationFile rows whose FK_ApplicationID equals ID. For an
        ''' instance not loaded through the context, such as a shared value, it starts as an empty
        ''' in-memory set.
        ''' </summary>
        Private _ApplicationFiles As New EntitySet(Of ApplicationFile)
        '<summary>Relation to table of relations of application to files.</summary>
        <Mapping.Association(Storage:="_ApplicationFiles", OtherKey:="FK_ApplicationID")> _
        Public Property ApplicationFiles As EntitySet(Of ApplicationFile)
            Get
                Return Me._ApplicationFiles
            End Get
            Set(ByVal value As EntitySet(Of ApplicationFile))
                Me._ApplicationFiles = value
            End Set
        End Property

        ''' <summary>
        ''' ThisKey ties the reference to FK_MainExecutableFileID, which is matched against
        ''' ApplicationFileInfo's primary key; the property exposes the referenced entity itself
        ''' rather than the EntityRef wrapper.
        ''' </summary>
        Private _MainExecutableFile As New EntityRef(Of ApplicationFileInfo)
        '<summary>The main executable file of the application.</summary>
        <Mapping.Association(Storage:="_MainExecutableFile", ThisKey:="FK_MainExecutableFileID")> _
        Public Property MainExecutableFile As ApplicationFileInfo
            Get
                Return Me._MainExecutableFile.Entity
            End Get
            Set(ByVal value As ApplicationFileInfo)
                Me._MainExecutableFile.Entity = value
            End Set
        End Property

        '<summary>The information about relation of main executable to this application.</summary>
        Public ReadOnly Property MainExecutableApplicationFile As ApplicationFile
            Get
                ' Not mapped and not cached: each read queries ApplicationFile with the current ID
                ' and FK_MainExecutableFileID, so it follows any change to either key.
                Return ApplicationFile.GetByFK_ApplicationIDAndFK_FileID(ID, FK_MainExecutableFileID)
            End Get
        End Property

#End Region

#End Region


#Region "Shared Values"

        ''' <summary>
        ''' Each shared instance is created once, when the class is first used, and is not attached
        ''' to the context; calling Insert on one queues a new row with that ID instead of reading
        ''' the stored row.
        ''' </summary>
        Public Shared ReadOnly Property BalanceEtiqueteuse As New Application With {.ID = "BALETQ", .Nom = "Balance Étiqueteuse", .Launchable = True}
        Public Shared ReadOnly Property BonDeCommande As New Application With {.ID = "BONDECOM", .Nom = "Bon de Commande", .Launchable = True}
        Public Shared ReadOnly Property Caisse As New Application With {.ID = "CAISSE", .Nom = "Caisse", .Launchable = True}
        Public Shared ReadOnly Property Catalogue As New Application With {.ID = "CATALOG", .Nom = "Catalogue", .Launchable = True}
        Public Shared ReadOnly Property CommandeSpeciale As New Application With {.ID = "COMSPEC", .Nom = "Commande Spéciale", .Launchable = True}
        Public Shared ReadOnly Property DepotsVentes As New Application With {.ID = "DEPOTVENT", .Nom = "Dépôts et Ventes", .Launchable = True}
        Public Shared ReadOnly Property EditeurEtiquette As New Application With {.ID = "ETQEDIT", .Nom = "Éditeur d'Étiquettes", .Launchable = True}
        Public Shared ReadOnly Property GestionInventaire As New Application With {.ID = "GESTINV", .Nom = "Gestion d'Inventaire", .Launchable = True}
        Public Shared ReadOnly Property GestionServeur As New Application With {.ID = "GESTSERV", .Nom = "Gestion du Serveur Central", .Launchable = True}
        Public Shared ReadOnly Property ImpressionEtiquettes As New Application With {.ID = "IMPRETQ", .Nom = "Impression d'Étiquettes", .Launchable = True}
        Public Shared ReadOnly Property Journal As New Application With {.ID = "JOURNAL", .Nom = "Journal", .Launchable = True}
        Public Shared ReadOnly Property Livraison As New Application With {.ID = "LIVR", .Nom = "Livraison", .Launchable = True}
        Public Shared ReadOnly Property MatriceCommande As New Application With {.ID = "MATRCOM", .Nom = "Matrice de Commandes Automatisées", .Launchable = True}
        Public Shared ReadOnly Property RecetteCuisine As New Application With {.ID = "RECETTECU", .Nom = "Recettes", .Launchable = True}
        Public Shared ReadOnly Property GestionPermissions As New Application With {.ID = "GESTPERM", .Nom = "Utilisateurs et Permissions", .Launchable = True}
        Public Shared ReadOnly Property Graphique As New Application With {.ID = "GRAPH", .Nom = "Graphique", .Launchable = True}
        Public Shared ReadOnly Property Horodateur As New Application With {.ID = "HORDAT", .Nom = "Horodateur", .Launchable = True}
        Public Shared ReadOnly Property GestionRapports As New Application With {.ID = "GESTRAPT", .Nom = "Gestion des Rapports", .Launchable = True}
        Public Shared ReadOnly Property GestionProduits As New Application With {.ID = "GESTPROD", .Nom = "Gestion des Produits", .Launchable = True}
        ''' <summary>
        ''' These three leave Launchable at its default False.
        ''' </summary>
        Public Shared ReadOnly Property Installateur As New Application With {.ID = "INSTALL", .Nom = "Installateur"}
        Public Shared ReadOnly Property ServeurCentral As New Application With {.ID = "SERVCENTR", .Nom = "Serveur Central"}
        Public Shared ReadOnly Property Lanceur As New Application With {.ID = "LANCEUR", .Nom = "Lanceur"}

        '<summary>Collection of valid values.</summary>
        Public Shared ReadOnly Property Values As ReadOnlyCollection(Of Application) = Util.GetSelfConstants(Of Application)()

#End Region


#Region "Other Functions"

        ''' <summary>
        ''' Builds "brivorio:" followed by the serialized argument list with this ID first. For
        ''' example, Caisse.CreateURL("a", "b") serializes {"CAISSE", "a", "b"}, and a call with no
        ''' arguments serializes just {"CAISSE"}.
        ''' </summary>
        Public Function CreateURL(ByVal ParamArray arguments() As String) As String
            ' Concat builds a new array, so a caller-supplied array passed as the ParamArray is
            ' left unchanged.
            arguments = {ID}.Concat(arguments).ToArray()
            Return "brivorio:" & Serialization.Serialization.Serialize(arguments)
        End Function

#End Region


    End Class

End Namespace
