' Keeps a food's nutrient amounts as a map from nutrient ID to value, together with the portion
' measure they refer to, and turns such measures into quantities of a chosen unit.
' ValeurNutritiveData loads from and writes back to Brivorio database rows and raises Changed
' after each mutation. ValeurNutritiveMeasure fills missing descriptions from the CNF MEASURE_NAME
' table when its CNFID is set, so descriptions must be assigned before the ID. ValeurNutritiveUtil
' reads numbers and units out of the French description text. ConvertFromValeurNutritive falls
' back to the row's stored conversion factor when the description alone cannot be converted.
Imports Brivorio.Database

Namespace Util
    Public Class ValeurNutritiveData

        ''' <summary>
        ''' Raised after each write through Measure, Nutrients or the indexer. Scale raises it once
        ''' per nutrient it rewrites and once more at the end.
        ''' </summary>
        Public Event Changed(sender As ValeurNutritiveData)

        Private _Measure As ValeurNutritiveMeasure
        ''' <summary>
        ''' Nothing means no values have been set yet; the Nutrients getter then builds one zero
        ''' entry per known nutrient.
        ''' </summary>
        Private _Nutrients As Dictionary(Of String, Decimal) = Nothing

        Public Sub New()
            ' nothing in particular
        End Sub

        ''' <summary>
        ''' Loads the stored row inside an open Brivorio database context and copies its measure and
        ''' each item's value through the indexer. Changed is raised along the way, but no handler
        ''' can be attached while the constructor is still running.
        ''' </summary>
        Public Sub New(ByVal valeurNutritiveID As Guid)
            Using Context.OpenBrivorioDB(False)
                Dim valeurNutritive As Database.ValeurNutritive = Database.ValeurNutritive.GetByValeurNutritiveID(valeurNutritiveID)
                ' Descriptions are set before CNFID in the initializer, so the CNFID setter only
                ' queries the CNF database for a description the row left empty.
                Measure = New ValeurNutritiveMeasure With {
                    .DescriptionFR = valeurNutritive.MeasureDescFR,
                    .DescriptionEN = valeurNutritive.MeasureDescEN,
                    .CNFID = valeurNutritive.FK_MesureID
                }
                valeurNutritive.Items.ForEach(Sub(i) Me(i.FK_NutrimentID) = i.Valeur)
            End Using
        End Sub

        Public Property Measure As ValeurNutritiveMeasure
            Get
                Return _Measure
            End Get
            Set(value As ValeurNutritiveMeasure)
                _Measure = value
                RaiseEvent Changed(Me)
            End Set
        End Property

        ''' <summary>
        ''' Built lazily. Reading it before any assignment yields every ID in
        ''' Database.Nutriment.Values paired with 0, so callers see the full nutrient list rather
        ''' than an empty one.
        ''' </summary>
        Public Property Nutrients() As IEnumerable(Of KeyValuePair(Of String, Decimal))
            Get
                If (_Nutrients Is Nothing) Then
                    _Nutrients = Database.Nutriment.Values.ToDictionary(Function(n) n.ID, Function(n) 0D)
                End If
                Return _Nutrients
            End Get
            Set(ByVal value As IEnumerable(Of KeyValuePair(Of String, Decimal)))
                ' Assigning Nothing resets to the unbuilt state, and the next read returns the
                ' zero-filled map again.
                _Nutrients = If(NullableUtil.IsNull(value), Nothing, ToDictionary(value))
                RaiseEvent Changed(Me)
            End Set
        End Property

        ''' <summary>
        ''' Reads go through Nutrients, so they rely on its lazy zero-filled map rather than on
        ''' _Nutrients directly.
        ''' </summary>
        Default Public Property Nutrient(ByVal id As String) As Decimal
            Get
                Return ToDictionary(Nutrients)(id)
            End Get
            Set(ByVal value As Decimal)
                ' Reading Nutrients here forces the lazy initialisation, so _Nutrients is not
                ' Nothing when it is written on the next line. An ID not yet present is added
                ' rather than rejected.
                Eval(Of IEnumerable(Of KeyValuePair(Of String, Decimal)))(Nutrients)
                _Nutrients(id) = value
                RaiseEvent Changed(Me)
            End Set
        End Property

        ''' <summary>
        ''' Multiplies each nutrient listed in Database.Nutriment.Values; for example, a protein
        ''' value of 12 with multiplier 0.5 becomes 6. IDs added through the indexer that are not in
        ''' that list keep their value.
        ''' </summary>
        Public Sub Scale(multiplier As Decimal)
            For Each kvp As Database.Nutriment In Database.Nutriment.Values
                Dim key As String = kvp.ID
                Dim n As String = key
                Me(key) = Me(n) * multiplier
            Next
            RaiseEvent Changed(Me)
        End Sub

        ''' <summary>
        ''' Produces one item per entry of Nutrients, which includes zero entries when nothing was
        ''' set. If no ID is passed, FK_ValeurNutritiveID keeps the Guid default.
        ''' </summary>
        Public Function GetValeurNutritiveItems(Optional ByVal valeurNutritiveID As Guid = Nothing) As Database.ValeurNutritiveItem()
            Dim list As New List(Of Database.ValeurNutritiveItem)
            ForEach(Of KeyValuePair(Of String, Decimal))(Me.Nutrients, Sub(kvp) list.Add(New Database.ValeurNutritiveItem With {.FK_ValeurNutritiveID = valeurNutritiveID, .FK_NutrimentID = kvp.Key, .Valeur = kvp.Value}))
            Return list.ToArray()
        End Function
    End Class

    Public Structure ValeurNutritiveMeasure
        Private _CNFID As Integer?
        Public Property CNFID As Integer?
            Get
                Return _CNFID
            End Get
            Set(value As Integer?)
                _CNFID = value
                ' The lookup runs only when an ID is present and at least one description is
                ' missing, and it never overwrites a description that is already set. It opens its
                ' own CNF database context.
                If (CNFID.HasValue And (IsNull(DescriptionFR) Or IsNull(DescriptionEN))) Then
                    Using Context.OpenCNFDB(False)
                        Dim mn As Database.MEASURE_NAME = Database.MEASURE_NAME.GetByMeasureID(CNFID.Value)
                        If IsNull(DescriptionFR) Then
                            DescriptionFR = mn.MeasureDescriptionF
                        End If
                        If IsNull(DescriptionEN) Then
                            DescriptionEN = mn.MeasureDescription
                        End If
                    End Using
                End If
            End Set
        End Property
        Public Property DescriptionFR As String
        Public Property DescriptionEN As String
    End Structure

    Public Module ValeurNutritiveUtil

        ''' <summary>
        ''' Resolves the unit by name with Unit.GetUnit before converting.
        ''' </summary>
        Public Function ConvertFromPortion(ByVal measureFrom As ValeurNutritiveMeasure, ByVal unitTo As String) As Double
            Return ConvertFromPortion(measureFrom, Unit.GetUnit(unitTo))
        End Function

        ''' <summary>
        ''' Throws IncompatibleMeasureAndUnitException when the description cannot be read for the
        ''' target unit's type. Because that exception derives from IncompatibleUnitsException,
        ''' ConvertFromValeurNutritive can catch it and try the stored conversion factor.
        ''' </summary>
        Public Function ConvertFromPortion(ByVal measureFrom As ValeurNutritiveMeasure, ByVal unitTo As Unit) As Double
            Dim result As Double
            If (TryConvertFromPortion(measureFrom, unitTo, result)) Then
                Return result
            End If
            Throw New IncompatibleMeasureAndUnitException(measureFrom, unitTo)
        End Function

        ''' <summary>
        ''' Returns how many of unitTo one portion of measureFrom represents, parsed only from
        ''' DescriptionFR. result is left untouched whenever False is returned.
        ''' </summary>
        Public Function TryConvertFromPortion(ByVal measureFrom As ValeurNutritiveMeasure, ByVal unitTo As Unit, ByRef result As Double) As Boolean
            Dim desc As String = measureFrom.DescriptionFR
            Select Case unitTo.Type
                Case brivorio.database.unit.UnitType.Weight
                    ' Takes the first number directly followed by g, kg or oz, with an optional
                    ' space in between; for example, "100g" gives 100 and the unit "g".
                    Dim mass_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(desc, "([0-9]+(\.[0-9]+)?) ?(k?g|oz)\b", Text.RegularExpressions.RegexOptions.IgnoreCase)
                    If (mass_m.Success = False) Then
                        Return False
                    End If
                    Dim massInSourceUnit As Double = Double.Parse(mass_m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture)
                    Dim sourceUnit As Unit = Unit.GetUnit(mass_m.Groups(3).Value)
                    ' A description that starts with a count and contains "(n per <the same
                    ' mass>)" scales the mass by count/n. For example, "2 tranches (3 per 100g)"
                    ' gives 100 × 2 / 3 ≈ 66.7 g before the Unit.Convert factor to unitTo is
                    ' applied.
                    Dim num_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(desc, "^([0-9]+).*\(([0-9]+) per " & Text.RegularExpressions.Regex.Escape(mass_m.Groups(0).Value) & ".*\)", Text.RegularExpressions.RegexOptions.IgnoreCase)
                    If (num_m.Success) Then
                        massInSourceUnit *= Integer.Parse(num_m.Groups(1).Value) / Integer.Parse(num_m.Groups(2).Value)
                    End If
                    result = massInSourceUnit * unit.Convert(sourceUnit, unitTo)
                    Return True
                Case brivorio.database.unit.UnitType.Volume
                    ' Same parsing as the weight case but for ml or l; for example, "250 ml" gives
                    ' 250 with the unit "ml".
                    Dim vol_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(desc, "([0-9]+(\.[0-9]+)?) ?(m?l)\b", Text.RegularExpressions.RegexOptions.IgnoreCase)
                    If (vol_m.Success = False) Then
                        Return False
                    End If
                    Dim volInSourceUnit As Double = Double.Parse(vol_m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture)
                    Dim sourceUnit As Unit = Unit.GetUnit(vol_m.Groups(3).Value)
                    Dim num_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(desc, "^([0-9]+).*\(([0-9]+) per " & Text.RegularExpressions.Regex.Escape(vol_m.Groups(0).Value) & ".*\)", Text.RegularExpressions.RegexOptions.IgnoreCase)
                    If (num_m.Success) Then
                        volInSourceUnit *= Integer.Parse(num_m.Groups(1).Value) / Integer.Parse(num_m.Groups(2).Value)
                    End If
                    result = volInSourceUnit * unit.Convert(sourceUnit, unitTo)
                    Return True
                Case brivorio.database.unit.UnitType.Unit
                    ' The atomic group consumes the whole leading run of digits, and the lookahead
                    ' then rejects a following dot, so "1.5 tasse" fails instead of being read as
                    ' 1. "3 tranches" gives a count of 3, and "1/2 tasse" gives numerator 1 and
                    ' denominator 2.
                    Dim unitOfMeasure_m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(desc, "^(?>([0-9]+)(/([0-9]+))?)(?!\.) ?(\w*)\b")
                    If (unitOfMeasure_m.Success = False) Then
                        ' When the description has no leading count, the portion is tried as a
                        ' weight, then as a volume, each in that type's default unit; otherwise it
                        ' counts as one unit.
                        If (TryConvertFromPortion(measureFrom, Unit.GetDefaultUnit(Unit.UnitType.Weight), result)) Then
                            Return True
                        ElseIf (TryConvertFromPortion(measureFrom, Unit.GetDefaultUnit(Unit.UnitType.Volume), result)) Then
                            Return True
                        Else
                            result = 1
                            Return True
                        End If
                    End If
                    ' A count followed by a mass or volume unit, such as "250 ml", is not a number
                    ' of pieces, so the conversion is refused.
                    If (Text.RegularExpressions.Regex.IsMatch(unitOfMeasure_m.Groups(4).Value, "^(m?l|k?g|oz)$", Text.RegularExpressions.RegexOptions.IgnoreCase) = True) Then
                        Return False
                    End If
                    ' VB's / operator on two integers yields a Double, so "1/2 tasse" gives 0.5; a
                    ' missing denominator divides by 1.
                    result = Integer.Parse(unitOfMeasure_m.Groups(1).Value) / If(unitOfMeasure_m.Groups(3).Value = String.Empty, 1, Integer.Parse(unitOfMeasure_m.Groups(3).Value))
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        Public Function ConvertFromValeurNutritive(ByVal vn As Database.ValeurNutritive, ByVal u As String) As Double
            Return ConvertFromValeurNutritive(vn, Unit.GetUnit(u))
        End Function

        ''' <summary>
        ''' Converts the stored measure's description directly to u. If the units are incompatible
        ''' and the row has a FacteurConversion, the portion is converted to UniteDe, multiplied by
        ''' the factor, then converted from UniteA to u. For example, a count of 1 in UniteDe with
        ''' factor 240 and UniteA in grams gives 240 times the gram-to-u factor.
        ''' </summary>
        Public Function ConvertFromValeurNutritive(ByVal vn As Database.ValeurNutritive, ByVal u As Unit) As Double
            Using Context.OpenCNFDB(False)
                Dim measureName As MEASURE_NAME = Database.MEASURE_NAME.GetByMeasureID(vn.FK_MesureID)
                Try
                    Return ConvertFromPortion(ValeurNutritiveUtil.ToValeurNutritiveMeasure(measureName), u)
                Catch e As Database.IncompatibleUnitsException
                    If (Not vn.FacteurConversion.HasValue) Then
                        ' A bare Throw rethrows the original exception when the row offers no
                        ' factor to fall back on.
                        Throw
                    End If
                    Return ConvertFromPortion(ValeurNutritiveUtil.ToValeurNutritiveMeasure(measureName), vn.UniteDe) * Convert.ToDouble(vn.FacteurConversion.Value) * Unit.Convert(Unit.GetUnit(vn.UniteA), u)
                End Try
            End Using
        End Function

        Public Function ToValeurNutritiveMeasure(ByVal source As MEASURE_NAME) As ValeurNutritiveMeasure
            Return New ValeurNutritiveMeasure With {
                    .DescriptionFR = source.MeasureDescriptionF,
                    .DescriptionEN = source.MeasureDescription,
                    .CNFID = source.MeasureID
                }
        End Function

    End Module

    ''' <summary>
    ''' Its message names the French description and the target unit symbol that could not be
    ''' matched.
    ''' </summary>
    Public Class IncompatibleMeasureAndUnitException
        Inherits IncompatibleUnitsException
        Public Sub New(ByVal measureFrom As ValeurNutritiveMeasure, ByVal unitTo As Unit)
            MyBase.New("Cannot convert from '" & measureFrom.DescriptionFR & "' to " & unitTo.Symbol)
        End Sub
    End Class
End Namespace
