' Defines a fixed catalogue of permissions, each with an ID of at most 20 characters, a display
' name, an owning application ID and a flag. The permissions are grouped by application as public
' shared properties of nested classes. The first use of Permission builds Values by reflecting
' over those nested classes and reading each Permission-typed property, so adding a property to a
' nested class is enough to register it. GetByID searches that list, and ToString resolves the
' application name through Application.GetByID.
Imports System.Collections.ObjectModel

Namespace Database
Public Class Permission

    ''' <summary>
    ''' Filled once by the shared initializer from GetValues. ToList runs the reflection a single
    ''' time, and Values then holds the same instances that the nested properties return.
    ''' </summary>
    Private Shared _Values As ReadOnlyCollection(Of Permission) = GetValues.ToList.AsReadOnly

    Public Shared ReadOnly Property Values As ReadOnlyCollection(Of Permission)
        Get
            Return _Values
        End Get
    End Property

    Public ReadOnly Property ID As String
    ''' <summary>
    ''' Holds only the application's ID, or Nothing when no application was given. ToString looks
    ''' the application up again from it.
    ''' </summary>
    Public ReadOnly Property ApplicationID As String
    Public ReadOnly Property Nom As String
    ''' <summary>
    ''' Set by the fourth constructor argument, and True only for entries that pass True, such as
    ''' Caisse.Remboursement or Horodateur.Admin.
    ''' </summary>
    Public ReadOnly Property DemanderMotDePasse As Boolean

    ''' <summary>
    ''' Linear search over Values that returns Nothing for an unknown ID. IDs are not checked for
    ''' uniqueness, so a repeated ID would return whichever entry comes first in reflection order.
    ''' </summary>
    Public Shared Function GetByID(ID As String) As Permission
        Return Values.FirstOrDefault(Function(p) p.ID = ID)
    End Function

    ''' <summary>
    ''' Protected, so instances come only from the nested catalogue classes or from subclasses such
    ''' as PermissionConnexion. id must not be Nothing because its Length is read first, and a
    ''' 21-character ID throws ArgumentException.
    ''' </summary>
    Protected Sub New(id As String, nom As String, Optional application As Application = Nothing, Optional demanderMotDePasse As Boolean = False)
        If id.Length > 20 Then Throw New ArgumentException("Permission ID cannot be longer than 20 characters")
        Me.ID = id
        Me.Nom = nom
        Me.DemanderMotDePasse = demanderMotDePasse
        ' The null-conditional leaves ApplicationID as Nothing when the application is omitted,
        ' instead of throwing.
        Me.ApplicationID = application?.ID
    End Sub

    Public Overrides Function ToString() As String
        ' When the lookup finds nothing, the ?. gives Nothing and the interpolation prints empty
        ' parentheses, as in "Gérer ()".
        Return $"{Nom} ({Application.GetByID(ApplicationID)?.Nom})"
    End Function

    ''' <summary>
    ''' Each nested class groups one application's permissions. GetValues picks up every public
    ''' shared Permission property here, so there is no separate registration list.
    ''' </summary>
    Public Class BalanceEtiqueteuse
        ''' <summary>
        ''' Connection permissions use PermissionConnexion, whose ID is built from the application
        ''' ID rather than written here.
        ''' </summary>
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.BalanceEtiqueteuse)
        Public Shared ReadOnly Property VoirArchives As Permission = New Permission("BALETQVOIRARCH", "Voir les archives", Application.BalanceEtiqueteuse)
        Public Shared ReadOnly Property SupprimerArchives As Permission = New Permission("BALETQSUPPRARCH", "Supprimer une archive", Application.BalanceEtiqueteuse)
        Public Shared ReadOnly Property SkipEtalonage As Permission = New Permission("SKIPETALONAGE", "Sauter l'étalonage", Application.BalanceEtiqueteuse)
    End Class

    Public Class BonDeCommande
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.BonDeCommande)
        Public Shared ReadOnly Property ModifParam As Permission = New Permission("BONDECMODIFPARAM", "Modifier les paramètres", Application.BonDeCommande)
    End Class

    Public Class Caisse
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.Caisse)
        Public Shared ReadOnly Property ModifParam As Permission = New Permission("CAISSEMODIFPARAM", "Modifier les paramètres", Application.Caisse)
        Public Shared ReadOnly Property Remboursement As Permission = New Permission("CAISSEREMB", "Rembourser une transaction", Application.Caisse, True)
        Public Shared ReadOnly Property ModeManuel As Permission = New Permission("CAISSEMODEMAN", "TPV Mode Manuel", Application.Caisse, True)
    End Class

    Public Class CommandeSpeciale
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.CommandeSpeciale)
    End Class

    Public Class DepotVentes
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.DepotsVentes)
    End Class

    Public Class EditeurEtiquette
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.EditeurEtiquette)
        Public Shared ReadOnly Property ModifEtiquette As Permission = New Permission("MODIFETIQUETTE", "Modifier une étiquette", Application.EditeurEtiquette)
        Public Shared ReadOnly Property VoirImpressions As Permission = New Permission("VOIRETIQUETTEIMPR", "Voir les impressions", Application.EditeurEtiquette)
    End Class

    Public Class ImpressionEtiquette
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.ImpressionEtiquettes)
    End Class

    Public Class GestionInventaire
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.GestionInventaire)
        Public Shared ReadOnly Property ModifParam As Permission = New Permission("GESTINVMODIFPARAM", "Modifier les paramètres", Application.GestionInventaire)
        Public Shared ReadOnly Property SuppressionCuisine As Permission = New Permission("SUPPRCUISINE", "Supprimer une recette de cuisine", Application.GestionInventaire)
        Public Shared ReadOnly Property SuppressionVrac As Permission = New Permission("SUPPRVRAC", "Supprimer une recette de vrac", Application.GestionInventaire)
        Public Shared ReadOnly Property SuppressionReception As Permission = New Permission("SUPPRRECEPTION", "Supprimer une réception", Application.GestionInventaire)
        Public Shared ReadOnly Property SuppressionTransaction As Permission = New Permission("SUPPRTRANSACTION", "Supprimer une transaction (ajustement d'inv. et retour)", Application.GestionInventaire)
        Public Shared ReadOnly Property ApprobationTransactionAjust As Permission = New Permission("APPROTRANSAJUST", "Aprouver une transaction d'ajustement d'inv.", Application.GestionInventaire)
        Public Shared ReadOnly Property ApprobationTransactionRecettePlat As Permission = New Permission("APPROTRANSRECETPLAT", "Aprouver une transaction de recette pour un plat préparé", Application.GestionInventaire)
        Public Shared ReadOnly Property ApprobationTransactionRecetteVrac As Permission = New Permission("APPROTRANSRECETVRAC", "Aprouver une transaction de recette pour un production de vrac", Application.GestionInventaire)
        Public Shared ReadOnly Property ApprouverRemboursement As Permission = New Permission("APPRREMBOURS", "Approuver/supprimer un remboursement", Application.GestionInventaire, True)
        Public Shared ReadOnly Property GestionExpeditions As Permission = New Permission("GIGESTEXP", "Gérer les expéditions", Application.GestionInventaire)
    End Class

    Public Class UtilisateursEtPermissions
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.GestionPermissions)
        Public Shared ReadOnly Property ModifPermissions As Permission = New Permission("MODIFPERM", "Modifier les permissions", Application.GestionPermissions)
        Public Shared ReadOnly Property ModifFonctions As Permission = New Permission("MODIFFONCT", "Modifier les fonctions", Application.GestionPermissions)
    End Class

    Public Class GestionRapports
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.GestionRapports)
    End Class

    Public Class GestionServeur
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.GestionServeur)
    End Class

    Public Class Graphique
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.Graphique)
    End Class

    Public Class Horodateur
        Public Shared ReadOnly Property Admin As Permission = New Permission("ADMINHORDAT", "Administrer", Application.Horodateur, True)
        Public Shared ReadOnly Property Gestion As Permission = New Permission("GESTHORDAT", "Gérer", Application.Horodateur, True)
    End Class

    Public Class Journal
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.Journal)
    End Class

    Public Class Livraison
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.Livraison)
        Public Shared ReadOnly Property AnnulerLivraison As Permission = New Permission("ANLIVR", "Annuler une livraison/cueillette", Application.Livraison, True)
        Public Shared ReadOnly Property GererServices As Permission = New Permission("GERSERVLIVR", "Gérer les services de livraison", Application.Livraison, True)
        Public Shared ReadOnly Property FaireLivraison As Permission = New Permission("LIVRER", "Faire une livraison", Application.Livraison)
    End Class

    Public Class MatriceCommandeAuto
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.MatriceCommande)
    End Class

    Public Class Recette
        Public Shared ReadOnly Property Connexion As Permission = New PermissionConnexion(Application.RecetteCuisine)
        Public Shared ReadOnly Property SuppressionIngredient As Permission = New Permission("SUPPRINGRECETTE", "Supprimer étape/ingrédient", Application.RecetteCuisine)
        Public Shared ReadOnly Property ModifRecette As Permission = New Permission("MODIFRECETTE", "Modifier une recette", Application.RecetteCuisine, True)
        Public Shared ReadOnly Property ModifRecetteVrac As Permission = New Permission("MODIFRECETTEVRAC", "Modifier une recette vrac", Application.RecetteCuisine, True)
    End Class

    Public Class GestionDeProduits
        Public Shared ReadOnly Property Gestion As Permission = New Permission("GESTPROD", "Gérer les produits", Application.GestionProduits)
        Public Shared ReadOnly Property SuppressionProduit As Permission = New Permission("SUPPRPROD", "Supprimer des produits", Application.GestionProduits)
        Public Shared ReadOnly Property SuppressionPhoto As Permission = New Permission("SUPPRPHOTO", "Supprimer des photos", Application.GestionProduits)
        Public Shared ReadOnly Property ModifParam As Permission = New Permission("GESTPRODMODIFPARAM", "Modifier les paramètres", Application.GestionProduits)
    End Class


    ''' <summary>
    ''' Walks the public nested types of Permission and yields the value of each public shared
    ''' property whose type is Permission or a subclass. Reading a property runs that nested class's
    ''' shared initializer, so the yielded objects are the same instances the properties return. The
    ''' order is whatever reflection reports, since nothing sorts it.
    ''' </summary>
    Private Shared Iterator Function GetValues() As IEnumerable(Of Permission)
        For Each t In GetType(Permission).GetNestedTypes
            For Each f In t.GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
                ' GetValue(Nothing) works because the properties are shared, and the
                ' IsAssignableFrom test skips properties of any other type.
                If GetType(Permission).IsAssignableFrom(f.PropertyType) Then Yield CType(f.GetValue(Nothing), Permission)
            Next
        Next
    End Function

End Class

''' <summary>
''' Declared at namespace level, so GetValues doesn't scan it as a catalogue class. Its instances
''' are reached through the Connexion properties.
''' </summary>
Friend Class PermissionConnexion : Inherits Permission
    Public Sub New(application As Application)
        ' The ID is "CONX" followed by the application ID, so an application ID longer than 16
        ' characters goes past the 20-character limit and throws. application must not be Nothing,
        ' because its ID is read directly.
        MyBase.New($"CONX{application.ID}", "Se connecter", application)
    End Sub
End Class
End Namespace
