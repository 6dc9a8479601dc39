' Six members numbered 0 to 5, from Nom to Cause.
Namespace Graphique
Public Enum ElType
    Nom
    Categorie
    SousCategorie
    Localisation
    Marque
    Cause
End Enum
End Namespace
