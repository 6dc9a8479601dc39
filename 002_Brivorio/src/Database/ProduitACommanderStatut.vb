' Byte-backed statuses from ACommander at 0 to Annulé at 3.
Namespace Database
Public Enum ProduitACommanderStatut As Byte
    ACommander
    Reservé
    Terminé
    Annulé
End Enum
End Namespace
