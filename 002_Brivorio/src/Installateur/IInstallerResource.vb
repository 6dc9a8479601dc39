' Describes an installer resource by its InstallerResourceType, name, checksum string and Version,
' all read-only.
Imports Brivorio.REST.ServeurActivation.Dto

Namespace Installateur
Public Interface IInstallerResource
    ReadOnly Property Type As InstallerResourceType
    ReadOnly Property Name As String
    ReadOnly Property Checksum As String
    ReadOnly Property Version As Version
End Interface
End Namespace
