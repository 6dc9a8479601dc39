Imports System.Reflection
Imports System.IO
Imports Brivorio.Configuration
Imports Brivorio.Logging
Imports Brivorio.Util
Imports Brivorio.REST.ServeurActivation
Imports Brivorio

''' <summary>
''' Registers version-keyed install patches. The one patch, tied to version 1.0.624, moves the
''' backup list out of a single backups.xml in the backup directory and into metadata saved by each
''' Backup itself.
''' </summary>
Module Patches
    Private Sub ChangeBackupsListToFiles()
        Dim oldFilePath = StringUtil.AsFileInfo(IO.Path.Combine(Config.BackupDirectory.Value, "backups.xml"))

        If oldFilePath.Exists Then
            Dim backups = StringUtil.DeserializeXml(Of List(Of Backup))(oldFilePath)
            Dim allSaved = True

            For Each backup In backups
                Try
                    backup.SaveMetadata()
                Catch ex As Exception
                    Log.Warning(ex)
                    allSaved = False
                End Try
            Next

            ' The old file is deleted only when every backup saved its metadata, so one failed
            ' save keeps backups.xml and no entry is lost.
            If allSaved Then
                oldFilePath.Delete()
            End If
        End If
    End Sub


    Public Property InstallPatchwork As New Patchwork() From {New Patch(New Brivorio.Version("1.0.624"), AddressOf ChangeBackupsListToFiles)}
End Module
