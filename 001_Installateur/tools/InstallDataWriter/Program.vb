Imports Brivorio.Installateur
Imports Brivorio.Util

''' <summary>
''' Writes the installer's InstallData.xml at build time: this build's version, the files it installs and the schema
''' scripts (run in the order of their names), each with the checksum that the installer checks.
''' Arguments: output file, version, then one "list|path|version" per file (list: serverfiles, launcherfiles or
''' sqlscripts; version: the file's own, or empty for this build's).
''' </summary>
Module Program
    Sub Main(args As String())
        Dim version As New Brivorio.Version(args(1))
        Dim entries = args.Skip(2).Select(Function(a) a.Split("|"c)).OrderBy(Function(e) Path.GetFileName(e(1))).ToList()
        Dim files = Function(list As String) entries.Where(Function(e) e(0) = list).Select(Function(e) New InstallData.File With {
            .Name = Path.GetFileName(e(1)), .Checksum = ChecksumUtil.GetChecksum(New FileInfo(e(1))), .Version = version}).ToList()
        Dim scripts = entries.Where(Function(e) e(0) = "sqlscripts").Select(Function(e, i) New InstallData.SqlScript With {
            .Name = Path.GetFileName(e(1)), .Order = i + 1, .FailOnError = True, .Checksum = ChecksumUtil.GetChecksum(New FileInfo(e(1))),
            .Version = If(e(2) = "", version, New Brivorio.Version(e(2)))}).ToList()
        Call New InstallData With {
            .Version = version, .LauncherVersion = version, .ServerFiles = files("serverfiles"), .LauncherFiles = files("launcherfiles"),
            .SqlScripts = scripts, .Dacpacs = New List(Of InstallData.DacPac), .Extensions = New List(Of InstallData.Extension),
            .Etiquettes = New List(Of InstallData.Etiquette)}.Save(args(0))
    End Sub
End Module
