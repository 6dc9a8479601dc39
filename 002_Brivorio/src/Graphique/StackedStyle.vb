' Four members: Empilé, Adjacent, and a Pourcentage form of each.
Namespace Graphique
Public Enum StackedStyle
    Empilé
    Adjacent
    PourcentageEmpilé
    PourcentageAdjacent
End Enum
End Namespace
