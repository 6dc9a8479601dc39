' Three members: Tout is 0, Magasin is 1, EnLigne is 2.
Namespace Graphique
Public Enum TypeDeVente
    Tout
    Magasin
    EnLigne
End Enum
End Namespace
