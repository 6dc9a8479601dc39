Imports Brivorio.Installateur
Imports Brivorio.Util

''' <summary> InstallData load/save and InstallerProcess, and the Version rules they rest on. </summary>
Public Class InstallDataTests

    <Fact>
    Public Sub InstallDataSavesLoadsAndSelectsNewerResources()
        ' The XML gives each resource kind its own version, so the version filter below has
        ' entries on both sides of its threshold to separate.
        Dim data = InstallData.Load(
            "<install><partial>true</partial><version>1.0.630</version><launcherversion>1.0.12</launcherversion>" &
            "<serverfiles><file><Name>Serveur.exe</Name><Checksum>abc</Checksum><Version>1.0.630</Version></file></serverfiles>" &
            "<launcherfiles><file><Name>Lanceur.exe</Name><Version>1.0.12</Version></file></launcherfiles>" &
            "<sqlscripts><sqlscript><Name>a.sql</Name><order>2</order><failonerror>true</failonerror><Version>1.0.600</Version></sqlscript></sqlscripts>" &
            "<dacpacs /><extensions /><etiquettes><etiquette><id>4</id><Name>Vrac</Name><sections><id>F</id></sections><Version>1.0.624</Version></etiquette></etiquettes></install>")
        ' Saving to a temp file and reloading it through FileInfo checks the file round trip as
        ' well as the string parser.
        Dim file = Path.GetTempFileName()
        data.Save(file)
        Dim loaded = InstallData.Load(New FileInfo(file))

        Assert.True(loaded.Partial)
        Assert.Equal(New Version("1.0.630"), loaded.Version)
        Assert.Equal({"F"}, loaded.Etiquettes.Single().Sections.ToArray())
        ' With threshold 1.0.12, Lanceur.exe at exactly 1.0.12 is dropped because it is not
        ' greater, while Serveur.exe 1.0.630, a.sql 1.0.600 and Vrac 1.0.624 pass; the expected
        ' array also fixes the order in which they come out.
        Assert.Equal({"Serveur.exe", "a.sql", "Vrac"}, VersionUtil.WhereGreater(loaded.GetResources(), New Version("1.0.12")).Select(Function(r) r.Name).ToArray())
        ' The first resource is the server file, so its checksum must survive save and load.
        Assert.Equal("abc", loaded.GetResources().First().Checksum)

        ' auto:=True must show up as the single argument "auto", with the saved file as the
        ' program to run.
        Dim process As New InstallerProcess(file, auto:=True)
        Assert.Equal(file, process.StartInfo.FileName)
        Assert.Equal("auto", process.StartInfo.Arguments)
    End Sub

    <Fact>
    Public Sub VersionsCompareNumericallyPartByPart()
        ' Parts compare as numbers, so 10 beats 9 even though "10" sorts before "9" as text.
        Assert.True(New Version("1.0.10") > New Version("1.0.9"))
        ' Missing trailing parts count as zero, so two and three parts can be equal.
        Assert.True(New Version("1.0") = New Version("1.0.0"))
        ' A Nothing version ranks below Version.Zero.
        Assert.True(Nothing < Version.Zero)
        Assert.Equal(New Version("2.0"), Version.Max(New Version("1.9.9"), New Version("2.0")))
        Assert.Throws(Of FormatException)(Function() New Version("1.x"))
    End Sub
End Class
