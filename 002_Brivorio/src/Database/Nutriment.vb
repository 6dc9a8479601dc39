' Defines a fixed catalogue of nutrients. Each nutrient is created once as a shared instance
' holding a code, an integer key, French and English names, a unit and an optional daily value,
' and is found by code through Values. A nested table of Rounding rows maps each code to value
' ranges and rounding steps. RoundValue finds the row whose range holds a value, rounds to that
' row's step and formats the result. GetDailyValue turns an amount into a whole percentage of the
' daily value.
Imports System.Collections.ObjectModel

Namespace Database

Public Class Nutriment
    Public Property ID As String
    Public FK_NutrientID As Integer?
    Public Property NomFr As String
    Public Property NomEn As String
    Public Property Unite As String
    ''' <summary>
    ''' Nothing means no daily value is defined, as for calories, trans fat and protein, so
    ''' GetDailyValue cannot be used for those nutrients.
    ''' </summary>
    Public Property ValeurQuotidienne As Decimal?

    Public Shared ReadOnly Calcium As New Nutriment("CALC", 301, "Calcium", "Calcium", "mg", 1100)
    Public Shared ReadOnly Glucides As New Nutriment("CARB", 205, "Glucides", "Carbohydrate", "g", 300)
    Public Shared ReadOnly Cholesterol As New Nutriment("CHOL", 601, "Cholestérol", "Cholesterol", "mg", 300)
    Public Shared ReadOnly Fer As New Nutriment("FER", 303, "Fer", "Iron", "mg", 14)
    Public Shared ReadOnly Fibres As New Nutriment("FIBR", 291, "Fibres", "Fibre", "g", 25)
    Public Shared ReadOnly Calories As New Nutriment("KCAL", 208, "Calories", "Calories", "kCal", Nothing)
    Public Shared ReadOnly Lipides As New Nutriment("LIPI", 204, "Lipides", "Fat", "g", 65)
    Public Shared ReadOnly LipidesSat As New Nutriment("LSAT", 606, "saturés", "Saturated", "g", 20)
    Public Shared ReadOnly LipidesTrans As New Nutriment("LTRA", 605, "trans", "Trans", "g", Nothing)
    Public Shared ReadOnly Potassium As New Nutriment("POTA", 306, "Potassium", "Potassium", "mg", 4500)
    Public Shared ReadOnly Proteines As New Nutriment("PROT", 203, "Protéines", "Protein", "g", Nothing)
    Public Shared ReadOnly Sodium As New Nutriment("SODI", 307, "Sodium", "Sodium", "mg", 2400)
    Public Shared ReadOnly Sucres As New Nutriment("SUCR", 269, "Sucres", "Sugars", "g", 100)
    Public Shared ReadOnly VitamineA As New Nutriment("VITA", 814, "Vitamine A", "Vitamin A", "RAE", 1000)
    Public Shared ReadOnly VitamineC As New Nutriment("VITC", 401, "Vitamine C", "Vitamin C", "mg", 60)

    Public Shared ReadOnly Property Values As ReadOnlyCollection(Of Nutriment) = Util.GetSelfConstants(Of Nutriment)()

    ''' <summary>
    ''' The constructor is private, so new instances can only be made inside this class and callers
    ''' work with the shared fields.
    ''' </summary>
    Private Sub New(id As String, fk_nutrientID As Integer?, nomFr As String, nomEn As String,
                    unite As String, valeurQuotidienne As Decimal?)
        Me.ID = id
        Me.FK_NutrientID = fk_nutrientID
        Me.NomFr = nomFr
        Me.NomEn = nomEn
        Me.Unite = unite
        Me.ValeurQuotidienne = valeurQuotidienne
    End Sub

    Public Shared Function GetByNutrimentID(NutrimentID As String) As Nutriment
        ' Returns Nothing when no entry has the given code.
        Return Values.FirstOrDefault(Function(v) v.ID = NutrimentID)
    End Function

#Region "Roundings"

    Public Class Rounding
        Public FK_NutrimentID As String
        Public Property LowerBound As Decimal?
        Public Property UpperBound As Decimal?
        Public Property Factor As Decimal

        ''' <summary>
        ''' Each row covers values from LowerBound inclusive up to UpperBound exclusive, and Nothing
        ''' means unbounded. Rows for one code are listed in ascending order, and GetRounding takes
        ''' the first one that matches. Nutrients without rows, such as the vitamins, are never
        ''' rounded.
        ''' </summary>
        Friend Shared ReadOnly Property Values As New List(Of Rounding) From {
            New Rounding("KCAL", 0.00D, 5D, 1),
            New Rounding("KCAL", 5D, 50D, 5),
            New Rounding("KCAL", 50D, Nothing, 10),
            New Rounding("LIPI", 0.00D, 0.5D, 0.1D),
            New Rounding("LIPI", 0.5D, 5D, 0.5D),
            New Rounding("LIPI", 5D, Nothing, 1),
            New Rounding("LSAT", 0.00D, 0.5D, 0.1D),
            New Rounding("LSAT", 0.5D, 5D, 0.5D),
            New Rounding("LSAT", 5D, Nothing, 1),
            New Rounding("LTRA", 0.00D, 0.5D, 0.1D),
            New Rounding("LTRA", 0.5D, 5D, 0.5D),
            New Rounding("LTRA", 5D, Nothing, 1),
            New Rounding("CARB", 0.00D, Nothing, 1),
            New Rounding("FIBR", 0.00D, Nothing, 1),
            New Rounding("SUCR", 0.00D, Nothing, 1),
            New Rounding("PROT", 0.00D, 0.5D, 0.1D),
            New Rounding("PROT", 0.5D, Nothing, 1),
            New Rounding("CHOL", 0.00D, Nothing, 5),
            New Rounding("SODI", 0.00D, 5D, 1),
            New Rounding("SODI", 5D, 140D, 5),
            New Rounding("SODI", 140D, Nothing, 10),
            New Rounding("POTA", 0.00D, 50D, 10),
            New Rounding("POTA", 50D, 250D, 25),
            New Rounding("POTA", 250D, Nothing, 50),
            New Rounding("CALC", 0.00D, 50D, 10),
            New Rounding("CALC", 50D, 250D, 25),
            New Rounding("CALC", 250D, Nothing, 50),
            New Rounding("FER", 0.00D, 0.5D, 0.1D),
            New Rounding("FER", 0.5D, 2.5D, 0.25D),
            New Rounding("FER", 2.5D, Nothing, 0.5D)
        }

        Private Sub New(fk_nutrimentID As String, lowerBound As Decimal?, upperBound As Decimal?,
                        factor As Decimal)
            Me.FK_NutrimentID = fk_nutrimentID
            Me.LowerBound = lowerBound
            Me.UpperBound = upperBound
            Me.Factor = factor
        End Sub
    End Class

    Public ReadOnly Property Roundings As IEnumerable(Of Rounding)
        Get
            ' Filters the shared table again on every access and keeps the table's order.
            Return Rounding.Values.Where(Function(r) r.FK_NutrimentID = ID)
        End Get
    End Property

    Public Function RoundValue(value As Decimal) As String
        Dim match = GetRounding(value)

        If match IsNot Nothing Then
            ' Round value to closest factor
            value = Math.Round(value / match.Factor) * match.Factor
        End If

        ' G29 drops trailing zeros, so a fat value of 0.34 rounded by 0.1 prints as "0.3".
        Return value.ToString("G29")
    End Function

    Public Function GetDailyValue(value As Decimal) As String
        ' Reading ValeurQuotidienne with .Value throws when it is Nothing. For sodium 600 mg,
        ' 600/2400*100 = 25, which returns "25". Halves round to even here too.
        Return Convert.ToInt32(Math.Round(value / ValeurQuotidienne.Value * 100)).ToString()
    End Function

    Private Function GetRounding(value As Decimal) As Rounding
        For Each candidate In Roundings
            ' Because the lower bound is inclusive and the upper bound exclusive, 5 kcal falls in
            ' the 5–50 row with step 5. Negative values match no row starting at zero, so they
            ' come back unrounded.
            If candidate.LowerBound.HasValue AndAlso candidate.LowerBound.Value > value Then
                Continue For
            End If

            If candidate.UpperBound.HasValue AndAlso candidate.UpperBound.Value <= value Then
                Continue For
            End If

            Return candidate
        Next

        Return Nothing
    End Function

#End Region

End Class

End Namespace
