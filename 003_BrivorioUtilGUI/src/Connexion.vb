Imports Brivorio.Database

''' <summary>
''' The user signed in to the running application: permission checks and printed labels read it.
''' </summary>
Public Module Connexion
    Public Property Utilisateur As Utilisateur
End Module
