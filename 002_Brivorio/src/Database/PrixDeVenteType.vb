' Three members numbered 0 to 2: Actif, Regulier and BPT.
Namespace Database
Public Enum PrixDeVenteType
    Actif
    Regulier
    BPT
End Enum
End Namespace
