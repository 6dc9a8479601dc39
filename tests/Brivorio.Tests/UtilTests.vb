Imports System.Text
Imports Brivorio.Util

''' <summary> Utilities, and the Patchwork rules the installer and labels rest on. </summary>
Public Class UtilTests

    <Fact>
    Public Sub CsvBarcodesChecksumsAndCodes()
        ' The rows hold a comma, embedded quotes, an empty field and a line break inside a field,
        ' all of which CSV must quote for the round trip to return the same arrays.
        Dim rows = {New String() {"a,b", "say ""hi""", ""}, New String() {"1", "two" & vbCrLf & "lines", "3"}}
        Dim csv = CSVUtil.ToCSV(rows)
        Assert.Equal(rows, csv.FromCSV().Select(Function(r) r.ToArray()).ToArray())

        ' Read as prefix 20, item 12345, price 01234 and check digit 9, so 12.345 ends up as 1234
        ' hundredths.
        Assert.Equal("2012345012349", BarcodeUtil.GenerateEANWithPrice("12345", 12.345D))
        Dim upc = BarcodeUtil.GenerateUPCWithPrice("12345", 99.99D)
        Assert.Matches("^212345\d9999\d$", upc)
        ' The last UPC digit must equal the check digit recomputed from the first eleven; a
        ' four-digit item code is rejected.
        Assert.Equal(upc(11), BarcodeUtil.ComputeCheckDigitUPC(upc.Substring(0, 11)))
        Assert.Throws(Of ArgumentException)(Function() BarcodeUtil.GenerateUPCWithPrice("1234", 1D))

        ' The expected value is MD5 of "abc" in lowercase hex; the password check that follows is
        ' case-sensitive.
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", ChecksumUtil.GetChecksum(Encoding.ASCII.GetBytes("abc")))
        Assert.True(ChecksumUtil.CheckPasswordHash("secret", ChecksumUtil.GetPasswordHash("secret")))
        Assert.False(ChecksumUtil.CheckPasswordHash("Secret", ChecksumUtil.GetPasswordHash("secret")))
        Dim data = Encoding.UTF8.GetBytes("données")
        Assert.Equal(data, ChecksumUtil.Decrypt(ChecksumUtil.Encrypt(data, "key"), "key"))

        ' A validity window this long puts consecutive GetCode calls in one period, so they must
        ' agree.
        Dim codes As New _2FACodeGenerator With {.ValidTimeMillis = Long.MaxValue \ 2}
        Assert.Matches("^\d{6}$", codes.GetCode("token"))
        Assert.Equal(codes.GetCode("token"), codes.GetCode("token"))
    End Sub

    <Fact>
    Public Sub PatchworkRunsNewerPatchesInTheOrderAdded()
        ' Patches are added out of version order; Apply from 1.0.5 runs only newer ones in the
        ' order added, 1.0.10 then 1.0.9, skips 1.0.5, and Version becomes the highest, 1.0.10.
        Dim work As New Patchwork(Of List(Of String)) From {
            New Patch(Of List(Of String))(New Version("1.0.10"), Sub(ByRef l As List(Of String)) l.Add("1.0.10")),
            New Patch(Of List(Of String))(New Version("1.0.9"), Sub(ByRef l As List(Of String)) l = New List(Of String)(l) From {"1.0.9"}),
            New Patch(Of List(Of String))(New Version("1.0.5"), Sub(ByRef l As List(Of String)) l.Add("1.0.5"))}
        Dim original As New List(Of String)
        ' The 1.0.9 patch replaces the list through ByRef with a copy plus its entry, so document
        ' ends as a new list while original keeps only 1.0.10.
        Dim document = original
        work.Apply(New Version("1.0.5"), document)
        Assert.Equal({"1.0.10", "1.0.9"}, document.ToArray())
        Assert.NotSame(original, document)
        Assert.Equal(New Version("1.0.10"), work.Version)
    End Sub

    <Fact>
    Public Sub SmartSearchMatchesLettersPastThePivotAndRanksBestCategoryFirst()
        ' Words starting with c fall in category L, the rest in F; "ad" matches only abcd, the one
        ' word holding both letters, and "carotte" ranks L ahead of F.
        Dim search As New SmartSearch(Of String) With {.CategoryMember = Function(s) If(s.StartsWith("c"), "L", "F")}
        search.Import({"pomme", "poire", "carotte", "abcd"})
        search.Search("ad")
        Assert.Equal({"abcd"}, search.GetRelevant(0.5).ToArray())
        search.Search("carotte")
        Assert.Equal({"L", "F"}, search.GetCategoriesByAverageScore().ToArray())
    End Sub

    <Fact>
    Public Sub ObservableListReportsSwapsAndSetsAfterTheChange()
        Dim list As New ObservableList(Of String) From {"a", "b"}
        Dim seen As New List(Of String)
        ' Each event records the list as it stands when raised, showing it fires after the change;
        ' with RaiseItemSet off, setting an item is reported as removing b and then adding c.
        AddHandler list.ListChanged, Sub(s, e) seen.Add($"{e.Action} {e.Index} {e.OldItem} {e.NewItem} {String.Join("", list)}")
        list.Swap(0, 1)
        list.RaiseItemSet = False
        list(0) = "c"
        Assert.Equal({"ItemSwapped 0 a b ba", "ItemRemoved 0 b  a", "ItemAdded 0  c ca"}, seen.ToArray())
    End Sub

    <Fact>
    Public Sub RetryRunsUntilSuccessAndRethrowsAfterTheLastTry()
        Dim calls = 0
        Dim flaky As Func(Of Integer) = Function()
                                            calls += 1
                                            If calls < 3 Then Throw New IOException("busy")
                                            Return calls
                                        End Function
        ' Fails twice and returns 3 on the third try; with two tries that both fail, the
        ' IOException escapes after exactly two calls.
        Assert.Equal(3, AsyncUtil.TryWithDelay(3, 0, flaky))
        calls = 0
        Assert.Throws(Of IOException)(Sub() AsyncUtil.TryWithDelay(2, 0, Sub()
                                                                              calls += 1
                                                                              Throw New IOException("busy")
                                                                          End Sub))
        Assert.Equal(2, calls)
    End Sub

    <Fact>
    Public Async Function LocalResourceOfAnEndedProcessIsTakenAtOnce() As Task
        ' The value is made to look held by 12345 with its flag set; Claim(0) still succeeds at
        ' once and clears the flag, Release puts 0 back, and a second Release throws.
        Dim stored As New Configuration.LocalKey(Of Tuple(Of Long, Boolean))("TEST_RESOURCE", Tuple.Create(0L, False))
        stored.Value = Tuple.Create(12345L, True)
        Using manager As New LocalResourceManager("TEST_RESOURCE")
            Assert.True(Await manager.Claim(0))
            Assert.False(stored.Value.Item2)
            manager.Release()
            Assert.Equal(0L, stored.Value.Item1)
            Assert.Throws(Of Exception)(Sub() manager.Release())
        End Using
    End Function

    <Fact>
    Public Async Function LocalResourceOfALiveProcessIsHandedOverOnlyWhenItGrants() As Task
        ' Runs this assembly under mono as a second program with this run's data folder, so both
        ' share one config; reading "held" first ensures the resource is taken before Claim asks
        ' for it.
        Dim start As New ProcessStartInfo("mono", $"""{GetType(UtilTests).Assembly.Location}"" ""{Path.GetDirectoryName(Configuration.Config.LocalLogFile)}""") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using holder = Process.Start(start)
            Assert.Equal("held", holder.StandardOutput.ReadLine())
            Using manager As New LocalResourceManager("TEST_HELD")
                Assert.True(Await manager.Claim(5000))
            End Using
            ' The holder ends once it has released the resource, which it does only when asked.
            Assert.True(holder.WaitForExit(5000))
        End Using
    End Function
End Class

''' <summary> The tests' assembly run as a program: another process, that holds TEST_HELD until asked for it. </summary>
Module OtherProcess
    Sub Main(args As String())
        TestSetup.UseDataDir(args(0))
        Using holder As New LocalResourceManager("TEST_HELD")
            ' Grants every request, so the holder lets the resource go when the test asks.
            AddHandler holder.Requested, Sub(sender As Object, ByRef granted As Boolean) granted = True
            holder.Claim(0).Wait()
            Console.WriteLine("held")
            ' Waits up to 20 s for Claimed to turn False after the handover, then exits, which the
            ' test's WaitForExit checks.
            Threading.SpinWait.SpinUntil(Function() Not holder.Claimed, 20000)
        End Using
    End Sub
End Module
