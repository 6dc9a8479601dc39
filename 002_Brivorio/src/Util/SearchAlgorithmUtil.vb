' Chainable steps over scored results: sort them, filter by a minimum score, then unwrap the
' items.
Imports Brivorio.Util

Namespace Util
Public Module SearchAlgorithmUtil
    Public Function OrderByScore(Of T)(source As IEnumerable(Of SearchAlgorithm.Item(Of T))) As IOrderedEnumerable(Of SearchAlgorithm.Item(Of T))
        ' OrderByDescending is stable, so items with equal scores keep their input order.
        Return source.OrderByDescending(Function(i) i.Score)
    End Function

    Public Function WhereRelevant(Of T)(source As IEnumerable(Of SearchAlgorithm.Item(Of T)), minScore As Double) As IEnumerable(Of SearchAlgorithm.Item(Of T))
        ' The bound is inclusive: with SimpleSearch, a minScore of 1 keeps only matches.
        Return source.Where(Function(i) i.Score >= minScore)
    End Function

    Public Function SelectItem(Of T)(source As IEnumerable(Of SearchAlgorithm.Item(Of T))) As IEnumerable(Of T)
        Return source.Select(Function(i) i.Item)
    End Function
End Module
End Namespace
