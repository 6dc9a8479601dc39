' Byte-backed item types: Fixed is 0, CommandeWeb is 1.
Namespace Database
Public Enum LivraisonRouteItemType As Byte
    Fixed
    CommandeWeb
End Enum
End Namespace
