Imports System.IO
Imports Brivorio.Configuration
Imports Brivorio.Util

''' <summary>
''' A backup as the old backups.xml listed them; SaveMetadata writes its own metadata file next to the backups, as
''' the central server's Dto.Backup reads it. Not derived from Dto.Backup: XML serialization refuses two types named Backup.
''' </summary>
Public Class Backup
    Public Property Name As String
    Public Property CreationDate As Date
    Public Property Version As String
    Public Property Auto As Boolean

    Public Sub SaveMetadata()
        StringUtil.SerializeXmlToFile(Me, New FileInfo(Path.Combine(Config.BackupDirectory.Value, Name & ".xml")))
    End Sub
End Class
