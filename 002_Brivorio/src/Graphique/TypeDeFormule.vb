' Five formula kinds numbered 0 to 4, from Somme through Nombre.
Namespace Graphique
Public Enum TypeDeFormule
    Somme
    Moyenne
    Maximum
    Minimum
    Nombre
End Enum
End Namespace
