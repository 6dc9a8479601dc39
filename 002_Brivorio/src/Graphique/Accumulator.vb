' Groups values over time into buckets by day, week, month, quarter or year. An Accumulator
' compiles the selector for its spread and uses it to map any date to the first day of its bucket.
' Each bucket holds an AccumulatedPoints that keeps a running sum, count, minimum and maximum.
' Buckets must be created with Init before the indexer can read them. Sum merges every bucket into
' one total.
Imports System.Linq.Expressions
Imports Brivorio.Util

Namespace Graphique
Public Class Accumulator

    ''' <summary>
    ''' 1900-01-01 was a Monday, so this anchor is a Sunday, and every weekly bucket starts on a
    ''' Sunday.
    ''' </summary>
    Private Shared ReadOnly Sunday As Date = New Date(1900, 1, 1).AddDays(-1)

    ''' <summary>
    ''' Each selector maps a date to the first day of its bucket. Week: 10 days past the anchor
    ''' gives (10 \ 7) * 7 = 7, the preceding Sunday. Quarter: month 5 gives ((5 - 1) \ 3) * 3 + 1 = 4,
    ''' April 1.
    ''' </summary>
    Public Shared DateSelectors As New Dictionary(Of DataSpread, Expression(Of Func(Of Date, Date)))() From {
        {DataSpread.Jour, Function(d As Date) d.Date},
        {DataSpread.Semaine, Function(d As Date) Sunday.AddDays(((d.Date - Sunday).Days \ 7) * 7)},
        {DataSpread.Mois, Function(d As Date) New Date(d.Year, d.Month, 1)},
        {DataSpread.Trimestre, Function(d As Date) New Date(d.Year, ((d.Month - 1) \ 3) * 3 + 1, 1)},
        {DataSpread.Année, Function(d As Date) New Date(d.Year, 1, 1)}
    }

    Private _Spread As DataSpread
    Public ReadOnly Property Spread() As DataSpread
        Get
            Return _Spread
        End Get
    End Property
    Public ReadOnly GetDate As Func(Of Date, Date)

    Public Sub New(spread As DataSpread)

        _Spread = spread
        ' The selector expression is compiled once here and reused by the indexer and by Init. A
        ' spread with no entry in DateSelectors throws at construction.
        GetDate = DateSelectors(spread).Compile()
    End Sub

    Public Property Dict() As New Dictionary(Of Date, AccumulatedPoints)

    ''' <summary>
    ''' Reading and writing both normalize the date to its bucket start, so any date inside a bucket
    ''' reaches the same entry. Reading a bucket that was never initialized throws.
    ''' </summary>
    Default Public Property Item(index As Date) As AccumulatedPoints
        Get
            Return Dict(GetDate(index))
        End Get
        Set(value As AccumulatedPoints)
            Dict(GetDate(index)) = value
        End Set
    End Property


    Public Sub Init([date] As Date)
        Me([date]) = New AccumulatedPoints()
    End Sub
    ''' <summary>
    ''' Both ends are normalized, and the loop includes date2's bucket. With Mois, January 15 to
    ''' March 3 creates buckets for January 1, February 1 and March 1. Existing buckets are replaced
    ''' with empty ones.
    ''' </summary>
    Public Sub Init(date1 As Date, date2 As Date)
        date1 = GetDate(date1)
        date2 = GetDate(date2)

        Init(date1)
        While date1 < date2
            Select Case Spread
                Case DataSpread.Jour : date1 = date1.AddDays(1)
                Case DataSpread.Semaine : date1 = date1.AddDays(7)
                Case DataSpread.Mois : date1 = date1.AddMonths(1)
                Case DataSpread.Trimestre : date1 = date1.AddMonths(3)
                Case DataSpread.Année : date1 = date1.AddYears(1)
            End Select
            Init(date1)
        End While
    End Sub

    Public Function Sum() As AccumulatedPoints
        Dim somme As New AccumulatedPoints()
        Dict.Values.ForEach(AddressOf somme.Add)
        Return somme
    End Function

End Class

Public Class AccumulatedPoints
    Public Property Group As String
    Public Property [Date] As Date

    Public Property [Sum] As Double = 0
    Public Property Count As Integer = 0
    ''' <summary>
    ''' The extremes start at opposite infinities so the first added point sets both of them.
    ''' </summary>
    Public Property Maximum As Double = Double.NegativeInfinity
    Public Property Minimum As Double = Double.PositiveInfinity
    Public ReadOnly Property Average As Double
        Get
            ' An empty accumulator reports an average of 0 rather than dividing by zero.
            If Me.Count <= 0 Then Return 0
            Return Me.Sum / Me.Count
        End Get
    End Property
    ''' <summary>
    ''' An empty accumulator is swapped for a new one whose extremes are 0, so the infinities never
    ''' reach callers.
    ''' </summary>
    Public Function ZeroIfEmpty() As AccumulatedPoints
        Return If(Me.Count > 0, Me, New AccumulatedPoints() With {.Maximum = 0, .Minimum = 0})
    End Function

    Default Public ReadOnly Property Item(type As TypeDeFormule) As Double
        Get
            Select Case type
                Case TypeDeFormule.Somme : Return Me.Sum
                Case TypeDeFormule.Nombre : Return Me.Count
                Case TypeDeFormule.Minimum : Return Me.Minimum
                Case TypeDeFormule.Maximum : Return Me.Maximum
                Case TypeDeFormule.Moyenne : Return Me.Average
            End Select
            ' Any formula type not listed above yields 0.
            Return 0
        End Get
    End Property

    Public Sub Add(point As Double)
        Me.Count += 1
        Me.Sum += point
        If point < Me.Minimum Then Me.Minimum = point
        If point > Me.Maximum Then Me.Maximum = point
    End Sub
    ''' <summary>
    ''' Merging an empty accumulator leaves the extremes unchanged, because its infinite minimum and
    ''' maximum never win the comparisons.
    ''' </summary>
    Public Sub Add(points As AccumulatedPoints)
        Me.Count += points.Count
        Me.Sum += points.Sum
        If points.Minimum < Me.Minimum Then Me.Minimum = points.Minimum
        If points.Maximum > Me.Maximum Then Me.Maximum = points.Maximum
    End Sub
    ''' <summary>
    ''' Count is left unchanged, so Average scales by the same factor as Sum.
    ''' </summary>
    Public Sub Scale(factor As Double)
        Me.Sum *= factor
        Me.Minimum *= factor
        Me.Maximum *= factor
    End Sub

End Class
End Namespace
