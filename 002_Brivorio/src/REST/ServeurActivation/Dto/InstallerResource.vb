Namespace REST.ServeurActivation.Dto
''' <summary>
''' One installer resource, identified by type, name and version, with a checksum kept as text.
''' </summary>
Public Class InstallerResource
    ''' <summary>
    ''' Type de ressource (Brivorio, kit utilisateur, binaire de mise à jour, etc...)
    ''' </summary>
    Public Property Type As InstallerResourceType
    ''' <summary>
    ''' Nom de la ressource
    ''' </summary>
    Public Property Name As String
    ''' <summary>
    ''' Version de la ressource
    ''' </summary>
    Public Property Version As String
    ''' <summary>
    ''' Hash SHA-1 de la ressource
    ''' </summary>
    Public Property Checksum As String
End Class
End Namespace
