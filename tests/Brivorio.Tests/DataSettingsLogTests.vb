Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Logging

''' <summary> Cached global keys, the database log and the activity log, on the SQL stand-in. </summary>
Public Class DataSettingsLogTests
    ''' <summary>
    ''' Every test first points the program's own connection-string setting at the database named by
    ''' SQL_CONNECTION_STRING, before any context is opened.
    ''' </summary>
    Public Sub New()
        Config.ConnectionString.Value = Environment.GetEnvironmentVariable("SQL_CONNECTION_STRING")
    End Sub

    <Fact>
    Public Sub CachedGlobalKeyReadsTheTableOnceUntilReset()
        ' The GUID suffix makes the key name unique, so values left over from earlier runs can
        ' never be read.
        Dim name = "TEST_CACHED_" & Guid.NewGuid().ToString("N")
        Dim stored As New GlobalKey(Of Integer)(name, 0)
        ' The wrapper reads the table once and keeps that value. With stored set to 1 it gives 1.
        ' After stored becomes 2 it still gives 1. Only Reset makes it read 2.
        Dim cached = IKeyOfTMethods.Cached(stored)
        stored.Value = 1
        Assert.Equal(1, cached.Value)
        stored.Value = 2
        Assert.Equal(1, cached.Value)
        cached.Reset()
        Assert.Equal(2, cached.Value)
        ' Deleting through the wrapper removes the stored row as well, so neither the wrapper nor
        ' the plain key reports a value.
        cached.Delete()
        Assert.False(stored.HasSetValue)
        Assert.False(cached.HasSetValue)
    End Sub

    <Fact>
    Public Sub DatabaseLogKeepsTheNewestEntriesAndActivitiesAreRecorded()
        Dim n = Guid.NewGuid().ToString("N")
        ' With MaxCount 3 and five entries written, only the three newest stay, and enumeration
        ' lists them oldest first: 3, 4, 5.
        Dim log As New DatabaseLog With {.MaxCount = 3}
        For i = 1 To 5
            log.LogEntry(New LogEntry With {.Level = LogLevel.Warning, .Message = n & i})
        Next
        Assert.Equal({n & 3, n & 4, n & 5}, log.EnumerateEntries().Select(Function(e) e.Message))
        Assert.Equal(LogLevel.Warning, log.EnumerateEntries().First().Level)

        Try
            ' Activity logging reads the current application, so it is set here and cleared in
            ' Finally, which keeps later tests from inheriting it.
            Config.CurrentApplicationID = Application.Caisse.ID
            Config.PosteID.Value = Guid.NewGuid()
            Activity.Connexion.Log(n)
            ' Without PosteID, the next Log call is made with no post set.
            Config.PosteID.Delete()
            Activity.Connexion.Log(n & "-sans-poste") ' logged as a warning, not thrown
        Finally
            Config.CurrentApplicationID = Nothing
        End Try
        Using Context.OpenBrivorioDB()
            ' Both arguments start with n, so Single passing shows that the call made without a
            ' post wrote no activity row.
            Dim a = ActivityLog.Table.Single(Function(x) x.Arg.StartsWith(n))
            Assert.Equal(("CONNEXION", "CAISSE"), (a.Activity, a.FK_ApplicationID))
        End Using
    End Sub
End Class
