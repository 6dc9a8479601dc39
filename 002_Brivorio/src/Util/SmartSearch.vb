' Ranks a list of items against a free-text query by fuzzy letter matching of their words. The
' generic class wraps each item in a SearchItem that caches the item's keywords, which the base
' class's GetKeywords takes from SearchMember or ToString. Search scores every wrapper with the
' base GetScore and reorders the list best-first; GetTop, GetAll, GetRelevant and the category
' methods then read that order and those scores. The base class splits text through its CharMapper
' and scores each query word by its best CompareStrings match, which uses OrbitPivot and
' BubbleSort. Items added after a Search keep a score of 0 until the next one.
Imports System.Text.RegularExpressions

Namespace Util
    Public Class SmartSearch(Of T)
        Inherits SmartSearch

        ''' <summary>
        ''' Wraps one item with its cached keywords and its last score; comparing by score is what
        ''' lets the list's Sort rank the wrappers.
        ''' </summary>
        Private Class SearchItem
            Implements IComparable(Of SearchItem)

            ''' <summary>
            ''' Must be set before item, because setting item calls Refresh, which uses Outer's
            ''' GetKeywords and SearchMember; the constructor takes it for that reason.
            ''' </summary>
            Public Outer As SmartSearch(Of T)

            Private _item As T
            Public Property item As T
                Get
                    Return _item
                End Get
                Set(value As T)
                    _item = value
                    ' Keeps the cached keywords in step with the item, so Search never has to
                    ' re-split item text.
                    Refresh()
                End Set
            End Property

            Private _itemKeywords As String()

            Public Sub New(Outer As SmartSearch(Of T))
                Me.Outer = Outer
            End Sub

            Private _score As Double
            Public Property score As Double
                Get
                    Return _score
                End Get
                Set(value As Double)
                    _score = value
                End Set
            End Property

            Public debug As String

            Public Sub SetScore(query As String)
                SetScore(Outer.GetKeywords(query))
            End Sub

            ''' <summary>
            ''' Takes query words already split, so Search can split the query once and reuse it for
            ''' every item.
            ''' </summary>
            Public Sub SetScore(queryWords As String())
                Dim thisWords As String() = _itemKeywords
                score = Outer.GetScore(thisWords, queryWords)
                ' Holds the text of the last score, which GetDebug hands back.
                debug = "Score: " & score
            End Sub

            Public Sub Refresh()
                _itemKeywords = Outer.GetKeywords(SearchValue)
            End Sub

            ''' <summary>
            ''' The searched text is the SearchMember projection, or the item's ToString when no
            ''' projection is set.
            ''' </summary>
            Public ReadOnly Property SearchValue As String
                Get
                    If Outer.SearchMember Is Nothing Then
                        Return item.ToString()
                    Else
                        Return Outer.SearchMember.Invoke(item)
                    End If
                End Get
            End Property

            ''' <summary>
            ''' Evaluated at each access through CategoryMember, so a new delegate takes effect
            ''' without any refresh.
            ''' </summary>
            Public ReadOnly Property Category As String
                Get
                    Return Outer.CategoryMember.Invoke(item)
                End Get
            End Property

            ''' <summary>
            ''' Orders ascending by score; Search reverses the list after sorting to put the best
            ''' items first.
            ''' </summary>
            Public Function CompareTo(other As SearchItem) As Integer Implements IComparable(Of SearchItem).CompareTo
                Return score.CompareTo(other.score)
            End Function
        End Class

        Private searchItems As New List(Of SearchItem)

        Private _searchMember As Func(Of T, String) = Nothing
        Public Property SearchMember As Func(Of T, String)
            Get
                Return _searchMember
            End Get
            Set(value As Func(Of T, String))
                _searchMember = value
                ' Every cached keyword array was built with the previous delegate, so all items
                ' are re-split when it changes.
                searchItems.ForEach(Sub(i) i.Refresh())
            End Set
        End Property

        Private _CategoryMember As Func(Of T, String)
        Public Property CategoryMember As Func(Of T, String)
            Get
                Return _CategoryMember
            End Get
            Set(value As Func(Of T, String))
                _CategoryMember = value
            End Set
        End Property

        ''' <summary>
        ''' Replaces the whole list; new items start at score 0 until Search runs.
        ''' </summary>
        Public Sub Import(items As IEnumerable(Of T))
            searchItems.Clear()
            items.ForEach(Sub(i)
                              AddItem(i)
                          End Sub)
        End Sub

        Public Sub AddItem(item As T)
            searchItems.Add(New SearchItem(Me) With {
                        .item = item,
                        .score = 0
                    })
        End Sub

        Public Sub Search(query As String, Optional ByRef executionTimeMillis As Long = 0)
            Dim sw = Stopwatch.StartNew

            Dim keywords = GetKeywords(query)

            For Each it In searchItems
                it.SetScore(keywords)
            Next

            ' Sort followed by Reverse leaves the list in descending score, the order GetTop and
            ' GetRelevant return.
            searchItems.Sort()
            searchItems.Reverse()

            sw.Stop()

            ' The measured time covers splitting the query, scoring every item and sorting.
            executionTimeMillis = sw.ElapsedMilliseconds
        End Sub

        Public Function GetAll(Optional category As String = Nothing) As List(Of T)
            ' Passing the full count as the limit means only the category filter removes items.
            Return GetTop(searchItems.Count, category)
        End Function

        Public Function GetTop(n As Integer, Optional category As String = Nothing) As List(Of T)
            Dim result As New List(Of T)
            For Each it In searchItems
                ' The limit counts matching items only, so items of other categories are skipped
                ' without using it up.
                If result.Count >= n Then Exit For
                If category Is Nothing OrElse it.Category = category Then
                    result.Add(it.item)
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' Keeps the list order, so after Search the result is best-first; with minScore 0.5, items
        ''' scored 0.7 and 0.5 are kept and one scored 0.49 is not.
        ''' </summary>
        Public Function GetRelevant(minScore As Double, Optional category As String = Nothing) As List(Of T)
            Dim result As New List(Of T)
            For Each it In searchItems
                If category Is Nothing OrElse it.Category = category Then
                    If it.score >= minScore Then
                        result.Add(it.item)
                    End If
                End If
            Next
            Return result
        End Function

        Public Function GetCategoriesByAverageScore() As List(Of String)
            Dim result As New List(Of String)
            Dim categoriesByScore As New Dictionary(Of String, Double)
            Dim categoriesByCount As New Dictionary(Of String, Integer)
            For Each it In searchItems
                If Not categoriesByScore.ContainsKey(it.Category) Then
                    categoriesByScore.Add(it.Category, 0)
                    categoriesByCount.Add(it.Category, 0)
                End If
                categoriesByScore(it.Category) += it.score
                categoriesByCount(it.Category) += 1
            Next
            ' Example: category A with scores 0.8 and 0.4 averages 0.6, B with a single 0.5
            ' averages 0.5, so A is listed before B.
            Dim catList = categoriesByScore.ToList()
            ' Categories are sorted by descending average score, so the best category comes
            ' first.
            catList.Sort(Function(o1, o2) -(o1.Value / categoriesByCount(o1.Key)).CompareTo(o2.Value / categoriesByCount(o2.Key)))
            catList.ForEach(Sub(kv)
                                result.Add(kv.Key)
                            End Sub)
            Return result
        End Function

        Public Function GetCategoriesByMinScoreOccurences(minScore As Double) As List(Of String)
            Dim result As New List(Of String)
            Dim categoriesByCount As New Dictionary(Of String, Integer)
            For Each it In searchItems
                If Not categoriesByCount.ContainsKey(it.Category) Then
                    ' Each category is registered even without a qualifying item, so categories
                    ' with a count of 0 still appear, after the others.
                    categoriesByCount.Add(it.Category, 0)
                End If
                If it.score >= minScore Then
                    categoriesByCount(it.Category) += 1
                End If
            Next
            Dim catList = categoriesByCount.ToList()
            ' Sorts descending by the number of items scoring at or above minScore.
            catList.Sort(Function(o1, o2) (-o1.Value.CompareTo(o2.Value)))
            catList.ForEach(Sub(kv)
                                result.Add(kv.Key)
                            End Sub)
            Return result
        End Function

        Public Function GetDebug(item As T) As String
            ' Matches by searched text rather than by identity: a temporary wrapper yields the
            ' text for the given item, and the first stored item with equal text is taken.
            Dim searchItem = searchItems.Find(Function(it) it.SearchValue = New SearchItem(Me) With {
                            .item = item
                        }.SearchValue)
            Return searchItem.debug
        End Function
    End Class

    ''' <summary>
    ''' Non-generic scoring core: turns text into keywords and pairs of keyword lists into a score
    ''' between 0 and 1.
    ''' </summary>
    Public Class SmartSearch
        Inherits SearchAlgorithm

        Private _CharMapper As CharMapper
        Public Property CharMapper As CharMapper
            Get
                Return _CharMapper
            End Get
            Set(value As CharMapper)
                _CharMapper = value
            End Set
        End Property

        Public Sub New()
            ' This mapper is applied to every text in GetKeywords before it is split.
            Me.CharMapper = CharMapper.IgnoreAccents(True)
        End Sub

        ''' <summary>
        ''' Each query word takes its best match among the item's words, weighted by its length; for
        ''' query words "ab" scoring 1.0 and "cde" scoring 0.5, the result is (1.0·2 + 0.5·3) / 5 =
        ''' 0.7.
        ''' </summary>
        Protected Function GetScore(thisWords As String(), queryWords As String()) As Double
            Dim score As Double = 0
            Dim queryTotalLength = 0
            For Each query In queryWords
                ' Empty words come from GetKeywords when the text starts or ends with a separator;
                ' skipping them keeps them out of both the match and the length total.
                If query = String.Empty Then Continue For

                Dim localScore As Double = 0
                For Each word In thisWords
                    If word = String.Empty Then Continue For

                    Dim val = CompareStrings(word, query)
                    If val > localScore Then
                        localScore = val
                    End If
                Next
                score += localScore * query.Length
                queryTotalLength += query.Length
            Next
            ' If the query has no non-empty word, this divides 0 by 0 and the score is NaN.
            score /= queryTotalLength
            Return score
        End Function

        ''' <summary>
        ''' Greedy letter matcher: each query letter claims the nearest unclaimed equal letter of
        ''' [this], searched outward from the previous match, and the score rewards many matches and
        ''' penalises matches found out of order.
        ''' </summary>
        Private Function CompareStrings([this] As String, query As String) As Double
            Dim matchIndex As New List(Of Integer)
            For i = 0 To query.Length - 1
                Dim pivot = If(matchIndex.Count > 0, matchIndex(matchIndex.Count - 1), -1)
                ' The first letter has no previous match, so pivot -1 makes the search run left to
                ' right from index 0.
                For Each p In OrbitPivot([this].Length, pivot)
                    If matchIndex.Contains(p) Then Continue For
                    If query(i) = [this](p) Then
                        matchIndex.Add(p)
                        Exit For
                    End If
                Next
            Next
            ' The sort only serves to count swaps, which equals the number of matched letters
            ' found out of order.
            Dim swaps = BubbleSort(matchIndex)
            ' The largest possible number of swaps, reached when all matched positions are in
            ' reverse order; 3 matches give 3.
            Dim maxSwaps = If(matchIndex.Count > 0, matchIndex.Count * (matchIndex.Count - 1) \ 2, 0)
            ' Example: [this] "acb" against query "abc" matches positions 0, 2, 1, giving one swap
            ' out of 3, so the score is 3² / (3·3) · (1 − 1/3)² ≈ 0.44; "abc" against itself
            ' scores 1.
            Dim letterScore As Double = matchIndex.Count ^ 2 / ([this].Length * query.Length) * (1 - If(maxSwaps <> 0, swaps / maxSwaps, 0)) ^ 2
            Return letterScore
        End Function

        ''' <summary>
        ''' Trims, maps through CharMapper, then splits on runs of characters other than ASCII
        ''' letters and digits; "-foo bar" gives "", "foo" and "bar".
        ''' </summary>
        Protected Function GetKeywords(str As String) As String()
            str = CharMapper.Map(str.Trim())
            Dim keywords = Regex.Split(str, "[^a-zA-Z0-9]+")
            Return keywords
        End Function

        ''' <summary>
        ''' Sorts the list in place and returns the swap count, which equals the number of inverted
        ''' pairs.
        ''' </summary>
        Private Shared Function BubbleSort(a As List(Of Integer)) As Integer
            Dim swaps As Integer = 0
            Dim swapped As Boolean
            Do
                swapped = False
                For i = 0 To a.Count - 2
                    If a(i) > a(i + 1) Then
                        Dim swap As Integer
                        swap = a(i)
                        a(i) = a(i + 1)
                        a(i + 1) = swap
                        swapped = True
                        swaps += 1
                    End If
                Next
            Loop While swapped
            Return swaps
        End Function

        ''' <summary>
        ''' Runs lazily: the query is split when enumeration begins, and each item is re-split every
        ''' time, with nothing cached as SearchItem does.
        ''' </summary>
        Protected Overrides Iterator Function GetScores(items As IEnumerable(Of String), query As String) As IEnumerable(Of Double)
            Dim queryKeywords = GetKeywords(query)

            For Each item In items
                Dim thisKeywords = GetKeywords(item)
                Dim score = GetScore(thisKeywords, queryKeywords)
                Yield score
            Next
        End Function

        ''' <summary>
        ''' Indices from 0 to size - 1, perturbating around the pivot.
        ''' When <paramref name="pivot"/> is -1, values from 0 to size - 1 are returned in ascending order.
        ''' </summary>
        Private Shared Iterator Function OrbitPivot(size As Integer, pivot As Integer) As IEnumerable(Of Integer)
            ' Example: size 5, pivot 3 alternates 3, 4, 2, stops at 5 (out of range), then
            ' continues 1, 0, so every index appears once.
            Dim k As Integer
            Dim i As Integer
            For k = 0 To size - 1
                i = pivot + If(k Mod 2 = 1, 1, -1) * (k + 1 >> 1)
                If i < 0 OrElse i >= size Then Exit For
                Yield i
            Next
            ' k equals size only when the alternation already yielded every index.
            If k <> size Then
                Dim outsideDirection = If(i < 0, 1, -1)
                ' Resumes one step past the last index yielded on the side still in range; with
                ' pivot -1 the loop stops at k = 0, so it starts at 0.
                i = If(k > 0, pivot + outsideDirection * (k + 2 >> 1), 0)
                For j = k To size - 1
                    Yield i
                    i += outsideDirection
                Next
            End If
        End Function
    End Class
End Namespace
