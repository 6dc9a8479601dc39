' Byte-backed kinds numbered 0 to 4, read through IInstallerResource.Type.
Namespace REST.ServeurActivation.Dto
Public Enum InstallerResourceType As Byte
    File
    SqlScript
    Dacpac
    Extension
    Etiquette
End Enum
End Namespace
