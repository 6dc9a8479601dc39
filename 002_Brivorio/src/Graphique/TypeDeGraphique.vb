' Six members numbered 0 to 5. The brackets only escape the identifiers.
Namespace Graphique
Public Enum TypeDeGraphique
    [Column]
    [Bar]
    [Range]
    [FastPoint]
    [Line]
    [Spline]
End Enum
End Namespace
