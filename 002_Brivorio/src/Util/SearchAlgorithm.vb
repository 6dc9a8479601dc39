' Scores items against a text query. The base class turns items into strings with ToString and
' pairs them, in order, with scores from a subclass. SimpleSearch gives 1.0 when the mapped item
' contains the mapped query and 0.0 otherwise.
Namespace Util
Public MustInherit Class SearchAlgorithm
    Public Class Item(Of T)
        Public ReadOnly Property Item As T
        Public ReadOnly Property Score As Double

        Public Sub New(item As T, score As Double)
            Me.Item = item
            Me.Score = score
        End Sub
    End Class

    Public Function GetScores(Of T)(source As IEnumerable(Of T), query As String) As IEnumerable(Of Item(Of T))
        ' Zip pairs by position and stops at the shorter sequence, so overrides must yield one
        ' score per string in the same order. source is enumerated twice.
        Return source.Zip(Me.GetScores(source.Select(Function(i) i.ToString()), query), Function(i, s) New Item(Of T)(i, s))
    End Function

    Protected MustOverride Function GetScores(items As IEnumerable(Of String), query As String) As IEnumerable(Of Double)
End Class

Public Class SimpleSearch
    Inherits SearchAlgorithm

    Public Sub New()
        MyBase.New()
        Me.CharMapper = New CharMapper(New String() {}) With {.IgnoreCase = True}
    End Sub

    Private _CharMapper As CharMapper
    Public Property CharMapper As CharMapper
        Get
            Return Me._CharMapper
        End Get
        Set(value As CharMapper)
            Me._CharMapper = value
        End Set
    End Property

    Protected Overrides Iterator Function GetScores(items As IEnumerable(Of String), query As String) As IEnumerable(Of Double)
        query = Me.CharMapper.Map(query)

        For Each c As String In items
            c = Me.CharMapper.Map(c)
            Yield If(c.Contains(query), 1.0, 0.0)
        Next
    End Function
End Class
End Namespace
