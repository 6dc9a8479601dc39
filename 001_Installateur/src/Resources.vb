Option Compare Text

Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports Brivorio.Installateur
Imports Brivorio.REST.ServeurActivation
Imports Brivorio.REST.ServeurActivation.Dto
Imports Brivorio.Util

''' <summary>
''' Provides streams for installer resources. Embedded resources can be checked against an expected
''' checksum. GetResource picks the source: a full install, or the "master" dacpac, reads the
''' embedded resource named by the type's prefix plus the resource name. Any other resource of a
''' partial install is fetched from the activation server, and the caller waits for it
''' synchronously.
''' </summary>
Public Module Resources
    Public Function GetEmbeddedResource(ByVal name As String, Optional ByVal checksum As String = Nothing) As UnmanagedMemoryStream
        ' An empty name returns Nothing before any lookup.
        If name = String.Empty Then Return Nothing

        Dim resource = CType(Assembly.GetExecutingAssembly.GetManifestResourceStream(name), UnmanagedMemoryStream)

        ' Computing the checksum reads the stream to its end, so it is rewound to position 0
        ' before being returned; with no checksum the stream is returned untouched.
        If Not NullableUtil.IsNull(checksum) Then
            Dim streamChecksum = ChecksumUtil.GetChecksum(resource)
            resource.Seek(0, SeekOrigin.Begin)

            ' Option Compare Text makes this comparison case-insensitive, so a checksum that
            ' differs only in letter case still passes.
            If Not streamChecksum = checksum Then
                Throw New InvalidChecksumException(name, checksum, streamChecksum)
            End If
        End If

        Return resource
    End Function

    Public Function GetResource(ByVal resource As IInstallerResource) As Stream
        Dim isMasterData = resource.Type = InstallerResourceType.Dacpac AndAlso resource.Name = "master"

        ' Partial=False always reads embedded data. Partial=True reads embedded data only for the
        ' master dacpac; e.g. a non-master dacpac is downloaded.
        If Not InstallUtil.InstallData.Partial Or isMasterData Then
            Return GetEmbeddedResource(InstallDataUtil.Prefixes(resource.Type) & resource.Name, resource.Checksum)
        Else
            Return AsyncUtil.AwaitSync(Function() ServeurActivationClient.I.GetInstallerResource(resource))
        End If
    End Function

    Public Class InvalidChecksumException
        Inherits Exception

        Public Sub New(ByVal resourceName As String, ByVal expected As String, ByVal actual As String)
            MyBase.New($"Invalid checksum for resource {resourceName}: expected='{expected}', actual='{actual}'")
        End Sub
    End Class
End Module
