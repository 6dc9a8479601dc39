' Byte-backed and numbered 1 to 4, so 0 names no member.
Namespace Database
Public Enum ProduitACommanderType As Byte
    Recette = 1
    CommandeSpec
    BonDeCom
    SurDemandeWeb
End Enum
End Namespace
