' Two language codes: FR is 0 and EN is 1.
Imports System.Runtime.CompilerServices

Namespace Configuration
Public Enum Language
    FR
    EN
End Enum
End Namespace
