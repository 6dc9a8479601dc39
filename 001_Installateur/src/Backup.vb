Imports System.IO
Imports Brivorio.Configuration
Imports Brivorio.Util

''' <summary>
''' A backup as the old backups.xml listed them; SaveMetadata writes its own metadata file next to the backups.
''' </summary>
Public Class Backup
    Inherits Brivorio.REST.ServeurCentral.Dto.Backup

    Public Sub SaveMetadata()
        StringUtil.SerializeXmlToFile(Me, New FileInfo(Path.Combine(Config.BackupDirectory.Value, Name & ".xml")))
    End Sub
End Class
