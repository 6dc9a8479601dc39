Imports Brivorio.Configuration
Imports Brivorio.Serialization.Serialization

''' <summary> Local keys stored in config.xml. </summary>
Public Class ConfigurationTests

    <Fact>
    Public Sub LocalKeysStoredInConfigXml()
        ' The printers key has an empty dictionary as its default, so a read before any write
        ' returns it. The secret key has no default, so reading it throws KeyNotSetException.
        Dim printers As New LocalKey(Of Dictionary(Of Integer, String))("TEST_PRINTERS", New Dictionary(Of Integer, String))
        ' Encrypted wraps ConfigKeySerializer. The test expects the plain text to be absent from
        ' config.xml while the key still reads back "p4ss".
        Dim secret As New LocalKey(Of String)("TEST_SECRET", KeyApplicationScope.General) With {.Serializer = Encrypted(ConfigKeySerializer)}
        Assert.Empty(printers.Value)
        Assert.Throws(Of KeyNotSetException)(Function() secret.Value)

        ' Backslashes, a colon and a slash in the value check that it survives being stored and
        ' read back unchanged.
        printers.Value = New Dictionary(Of Integer, String) From {{1, "\\srv\a:b/c"}}
        secret.Value = "p4ss"
        Config.LocalVersion.Value = New Version("1.0.624")

        ' The file is read right after the three writes with no save call, so each write is
        ' expected to reach disk on its own.
        Dim xml = File.ReadAllText(Path.Combine(Config.BrivorioDataDir, "config.xml"))
        Assert.Contains("1.0.624", xml)
        Assert.DoesNotContain("p4ss", xml)
        Assert.Equal("\\srv\a:b/c", printers.Value(1))
        Assert.Equal("p4ss", CStr(secret))
        Assert.Equal(New Version("1.0.624"), Config.LocalVersion.Value)

        ' After Delete, HasSetValue is false and TryGetValueOrDefault falls back to the argument
        ' it is given.
        secret.Delete()
        Assert.False(secret.HasSetValue)
        Assert.Equal("none", secret.TryGetValueOrDefault("none"))
    End Sub

    <Fact>
    Public Sub SpecificKeysKeepOneValuePerApplication()
        ' A Specific key holds one value per Config.CurrentApplicationID. With no application ID
        ' set, writing it throws NullReferenceException.
        Dim key As New LocalKey(Of Integer)("TEST_PER_APP", KeyApplicationScope.Specific)
        Try
            Config.CurrentApplicationID = Nothing
            Assert.Throws(Of NullReferenceException)(Sub() key.Value = 0)
            Config.CurrentApplicationID = "A"
            key.Value = 1
            ' Under B the key shows no value even though A has one. Writing 2 under B leaves A's 1
            ' in place.
            Config.CurrentApplicationID = "B"
            Assert.False(key.HasSetValue)
            key.Value = 2
            Config.CurrentApplicationID = "A"
            Assert.Equal(1, key.Value)
            Assert.Equal(1, key.TryGetValueOrDefault()) ' no default value given
        Finally
            ' Config is static, so the application ID is reset here to keep it from carrying over
            ' into other tests.
            Config.CurrentApplicationID = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub CachedKeyKnowsAWrittenValueIsStored()
        ' Delete first clears any value a previous run left under this name, so the wrapper starts
        ' out reporting no value. After a write through it, it reports the value as set.
        Dim cached = IKeyOfTMethods.Cached(New LocalKey(Of Integer)("TEST_CACHED_LOCAL"))
        cached.Delete()
        Assert.False(cached.HasSetValue)
        cached.Value = 7
        Assert.True(cached.HasSetValue)
        Assert.Equal(7, cached.Value)
    End Sub
End Class
