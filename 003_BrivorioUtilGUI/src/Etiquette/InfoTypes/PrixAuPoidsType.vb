' Declares three choices, Non, Oui and SiAuPoids, numbered 0 to 2.
Namespace Etiquette.InfoTypes
Public Enum PrixAuPoidsType
    Non
    Oui
    SiAuPoids
End Enum
End Namespace
