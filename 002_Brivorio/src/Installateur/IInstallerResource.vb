Imports Brivorio.REST.ServeurActivation.Dto

Namespace Installateur
''' <summary>
''' Anything an installer handles. Type tells which InstallerResourceType it is.
''' </summary>
Public Interface IInstallerResource
    ReadOnly Property Type As InstallerResourceType
End Interface
End Namespace
