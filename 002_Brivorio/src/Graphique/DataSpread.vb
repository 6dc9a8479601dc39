' Five spreads, from Jour at 0 up to Année at 4.
Namespace Graphique
Public Enum DataSpread
    Jour
    Semaine
    Mois
    Trimestre
    Année
End Enum
End Namespace
