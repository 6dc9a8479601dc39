' Byte-backed kinds: Pourcentage is 0, Majoration is 1.
Namespace Database
Public Enum MembreRabaisType As Byte
    Pourcentage
    Majoration
End Enum
End Namespace
