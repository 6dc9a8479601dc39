' Five modes numbered 0 to 4, TotalSommaire first and SéparéParCatégorie last.
Namespace Graphique
Public Enum DataMode
    TotalSommaire
    Souscatégorisé
    Diagrammecirculaire
    Annéeparannée
    SéparéParCatégorie
End Enum
End Namespace
