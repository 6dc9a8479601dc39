' Two scopes: General is 0, Specific is 1. GlobalKey defaults to General.
Namespace Configuration
Public Enum KeyApplicationScope
    General
    Specific
End Enum
End Namespace
