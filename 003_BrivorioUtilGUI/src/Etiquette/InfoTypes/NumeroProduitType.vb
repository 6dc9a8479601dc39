' Declares four choices, numbered 0 to 3 in declaration order.
Namespace Etiquette.InfoTypes

Public Enum NumeroProduitType
    Principal
    Alternatif
    Caisse
    PrincipalOuCaisse
End Enum
End Namespace
