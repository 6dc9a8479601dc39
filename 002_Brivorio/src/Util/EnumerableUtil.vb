' Extension helpers that fill gaps in LINQ for sequences, lists, sets and dictionaries. ForEach,
' IndexOf, ToDictionary, Dictionarize and Last walk the whole source eagerly when called. Where,
' Append, Values, Catch and Xor are iterators that run only as their result is enumerated. The
' element IndexOf delegates to the predicate IndexOf.
Imports System.Runtime.CompilerServices

Namespace Util
Public Module EnumerableUtil
  <Extension()>
  Sub ForEach(Of T)(ByVal source As IEnumerable(Of T), ByVal action As Action(Of T))
    For Each item In source
      action(item)
    Next
  End Sub

  <Extension()>
  Sub ForEach(Of T)(ByVal source As IEnumerable(Of T), ByVal action As Action(Of T, Integer))
    ' The index passed to action is zero-based and counts every item visited.
    Dim i = 0
    For Each item In source
      action(item, i)
      i += 1
    Next
  End Sub

  <Extension()>
  Sub ForEach(Of T)(ByVal source As IEnumerable(Of T))
    ' The source is enumerated only for its side effects, such as forcing a lazy Select to run,
    ' and its items are discarded.
    For Each item In source
    Next
  End Sub

  <Extension()>
  Function IndexOf(Of T)(ByVal source As IEnumerable(Of T), ByVal predicate As Predicate(Of T)) As Integer
    ' i starts at its default of 0, so a match on the first element returns 0, and -1 means
    ' nothing matched, including on an empty source.
    Dim i As Integer
    For Each value In source
      If predicate(value) Then Return i
      i += 1
    Next
    Return -1
  End Function

  <Extension()>
  Function IndexOf(Of T)(ByVal source As IEnumerable(Of T), ByVal element As T) As Integer
    ' Object.Equals accepts Nothing on either side, so searching for Nothing finds the first null
    ' element.
    Return source.IndexOf(Function(e) Object.Equals(element, e))
  End Function

  <Extension()>
  Function IsEmpty(Of T)(ByVal source As IEnumerable(Of T)) As Boolean
    Using enumerator = source.GetEnumerator()
      ' Only one MoveNext is made, so even an infinite sequence is checked at once.
      Return Not enumerator.MoveNext
    End Using
  End Function

  <Extension()>
  Function Clone(Of T)(ByVal source As HashSet(Of T)) As HashSet(Of T)
    Return New HashSet(Of T)(source)
  End Function

  <Extension()>
  Function Order(Of T)(ByVal source As IEnumerable(Of T)) As IOrderedEnumerable(Of T)
    Return source.OrderBy(Function(i) i)
  End Function

  <Extension()>
  Function Order(Of T)(ByVal source As IQueryable(Of T)) As IOrderedQueryable(Of T)
    Return source.OrderBy(Function(i) i)
  End Function

  <Extension()>
  Function ItemOrDefault(Of TKey, TValue)(ByVal source As Dictionary(Of TKey, TValue), ByVal key As TKey, Optional ByVal defaultValue As TValue = Nothing) As TValue
    ' A missing key returns defaultValue instead of throwing KeyNotFoundException.
    If Not source.ContainsKey(key) Then Return defaultValue
    Return source(key)
  End Function

  <Extension()>
  Function RemoveFirst(Of T)(ByVal source As List(Of T), ByVal predicate As Predicate(Of T)) As Boolean
    Dim index = source.IndexOf(predicate)
    ' Only the first match is removed, and False means the list is unchanged.
    If index < 0 Then Return False
    source.RemoveAt(index)
    Return True
  End Function

  <Extension()>
  Function ToDictionary(Of TKey, TValue)(ByVal source As IEnumerable(Of KeyValuePair(Of TKey, TValue))) As Dictionary(Of TKey, TValue)
    Dim values As New Dictionary(Of TKey, TValue)
    For Each pair As KeyValuePair(Of TKey, TValue) In source
      ' When keys repeat, the first pair wins and later ones are skipped rather than throwing.
      If Not values.ContainsKey(pair.Key) Then
        values.Add(pair.Key, pair.Value)
      End If
    Next
    Return values
  End Function

  <Extension()>
  Function Dictionarize(Of T, U)(ByVal source As IEnumerable(Of T), ByVal selector As Func(Of T, U)) As Dictionary(Of U, List(Of T))
    Dim result As New Dictionary(Of U, List(Of T))
    For Each item In source
      Dim key = selector(item)
      ' Each key's list keeps the items in source order.
      If Not result.ContainsKey(key) Then result.Add(key, New List(Of T))
      result(key).Add(item)
    Next
    Return result
  End Function

  <Extension()>
  Function SelectMany(Of T)(ByVal source As IEnumerable(Of IEnumerable(Of T))) As IEnumerable(Of T)
    Return source.SelectMany(Function(item) item)
  End Function

  <Extension()>
  Sub AddRange(Of T)(ByVal source As List(Of T), ByVal ParamArray collection As T())
    source.AddRange(collection.AsEnumerable)
  End Sub

  <Extension()>
  Function Last(Of T)(ByVal source As IEnumerable(Of T), ByVal n As Integer) As IEnumerable(Of T)
    ' Keeps a sliding window of at most n items: for 1..5 with n=2 it holds
    ' [1],[1,2],[2,3],[3,4],[4,5] and returns 4,5, while n of zero or less leaves it empty.
    Dim list As New LinkedList(Of T)
    For Each item In source
      list.AddLast(item)
      If list.Count > n Then list.RemoveFirst()
    Next
    Return list
  End Function

  <Extension()>
  Iterator Function Where(Of T)(ByVal source As System.Collections.IEnumerable) As IEnumerable(Of T)
    For Each item In source
      ' Only items whose runtime type is T pass, and Nothing entries fail TypeOf and are skipped.
      If TypeOf item Is T Then Yield DirectCast(item, T)
    Next
  End Function

  <Extension()>
  Iterator Function Append(Of T)(ByVal source As IEnumerable(Of T), ByVal item As T) As IEnumerable(Of T)
    For Each value In source
      Yield value
    Next
    Yield item
  End Function

  ''' <summary>
  ''' Yields every value of an enum type, or False then True for Boolean, and nothing for any other
  ''' type.
  ''' </summary>
  Iterator Function Values(Of T)() As IEnumerable(Of T)
    Dim type = GetType(T)
    If type.IsEnum Then
      For Each value In [Enum].GetValues(type)
        Yield CType(value, T)
      Next
    ElseIf type Is GetType(Boolean) Then
      Yield DirectCast(CObj(False), T)
      Yield DirectCast(CObj(True), T)
    End If
  End Function

  <Extension()>
  Iterator Function [Catch](Of T, E As Exception)(ByVal source As IEnumerable(Of T), ByVal handler As Action(Of E)) As IEnumerable(Of T)
    Using enumerator = source.GetEnumerator()
      While True
        Dim result As Boolean
        Try
          result = enumerator.MoveNext()
        Catch ex As E
          ' An exception of type E goes to handler and the enumerator is advanced once more, and a
          ' failure in that retry is not caught here.
          handler(ex)
          result = enumerator.MoveNext()
        End Try
        If Not result Then Exit While
        Yield enumerator.Current
      End While
    End Using
  End Function

  <Extension()>
  Iterator Function [Xor](ByVal source As IEnumerable(Of Byte), ByVal operand As IEnumerable(Of Byte)) As IEnumerable(Of Byte)
    ' operand repeats as a cycling key: source 1,2,3 with operand 5,6 yields 1 Xor 5=4, 2 Xor 6=4,
    ' 3 Xor 5=6.
    Dim enumerator2 = operand.GetEnumerator()
    For Each value In source
      If Not enumerator2.MoveNext Then
        enumerator2 = operand.GetEnumerator
        enumerator2.MoveNext()
      End If
      Yield value Xor enumerator2.Current
    Next
  End Function
End Module
End Namespace
