' Defines a fixed set of measurement units, each with a symbol, a type and a factor relative to
' the base unit of that type, which has factor 1 (grams, centimeters, milliliters, minutes and the
' count units). Convert divides one factor by the other and only works between units of the same
' type. GetUnit looks up symbols in Values without regard to case.
Imports System.Collections.ObjectModel

Namespace Database
Public Class Unit

    Public Shared ReadOnly Grams As Unit = New Unit("g", UnitType.Weight, 1)
    Public Shared ReadOnly OneHundredGrams As Unit = New Unit("100g", UnitType.Weight, 100)
    Public Shared ReadOnly Kilograms As Unit = New Unit("kg", UnitType.Weight, 1000)
    Public Shared ReadOnly Pounds As Unit = New Unit("lb", UnitType.Weight, 453.592)
    Public Shared ReadOnly Milligrams As Unit = New Unit("mg", UnitType.Weight, 0.001)
    Public Shared ReadOnly Ounces As Unit = New Unit("oz", UnitType.Weight, 28.3495)

    Public Shared ReadOnly Centimeters As Unit = New Unit("cm", UnitType.Length, 1)
    Public Shared ReadOnly Kilometers As Unit = New Unit("km", UnitType.Length, 100000)
    Public Shared ReadOnly Inches As Unit = New Unit("pouces", UnitType.Length, 2.54)

    Public Shared ReadOnly Milliliters As Unit = New Unit("mL", UnitType.Volume, 1)
    Public Shared ReadOnly OneHundredMilliliters As Unit = New Unit("100mL", UnitType.Volume, 100)
    Public Shared ReadOnly Liters As Unit = New Unit("L", UnitType.Volume, 1000)

    Public Shared ReadOnly Minutes As Unit = New Unit("minutes", UnitType.Time, 1)

    Public Shared ReadOnly Un As Unit = New Unit("UN", UnitType.Unit, 1)
    Public Shared ReadOnly Unite As Unit = New Unit("unité", UnitType.Unit, 1)
    Public Shared ReadOnly UniteParEmballage As Unit = New Unit("unités par emballage", UnitType.Unit, 1)
    Public Shared ReadOnly Capsules As Unit = New Unit("capsules", UnitType.Unit, 1)
    Public Shared ReadOnly Package As Unit = New Unit("paquet", UnitType.Unit, 1)
    Public Shared ReadOnly Bulbs As Unit = New Unit("ampoules", UnitType.Unit, 1)
    Public Shared ReadOnly BagsPerPackage As Unit = New Unit("sachets par emballage", UnitType.Unit, 1)


    ''' <summary>
    ''' Must stay below the unit constants. Shared initializers run in textual order, so every
    ''' constant is already set when this line runs.
    ''' </summary>
    Private Shared _Values As ReadOnlyCollection(Of Unit) = Util.GetSelfConstants(Of Unit)()
    Public ReadOnly Property Symbol As String
    Public ReadOnly Property Type As UnitType
    ''' <summary>
    ''' Size of one of this unit in the base unit of its type, so 453.592 for lb means 453.592 g.
    ''' </summary>
    Private ConversionFactor As Double

    Public Shared ReadOnly Property Values As ReadOnlyCollection(Of Unit)
        Get
            Return _Values
        End Get
    End Property
    Private Sub New(symbol As String, type As UnitType, conversionFactor As Double)
        Me.Symbol = symbol
        Me.Type = type
        Me.ConversionFactor = conversionFactor
    End Sub

    ''' <summary>
    ''' Both symbols are resolved by GetUnit, so an unknown symbol throws there before any type
    ''' check.
    ''' </summary>
    Public Shared Function Convert(unitFrom As String, unitTo As String) As Double
        Return Convert(GetUnit(unitFrom), GetUnit(unitTo))
    End Function
    Public Shared Function Convert(unitFrom As Unit, unitTo As Unit) As Double
        If unitFrom.Type = unitTo.Type Then
            ' Gives the multiplier from unitFrom quantities to unitTo quantities. For example, lb
            ' to kg gives 453.592 / 1000 = 0.453592, and any two count units give 1.
            Return unitFrom.ConversionFactor / unitTo.ConversionFactor
        Else
            Throw New IncompatibleUnitsException(unitFrom, unitTo)
        End If
    End Function

    Public Shared Function GetUnit(symbol As String) As Unit
        ' Compares upper-cased symbols, so "ML" finds mL. First throws InvalidOperationException
        ' when nothing matches, and a Nothing symbol also throws.
        Return Values.First(Function(u) u.Symbol.ToUpper = symbol.ToUpper)
    End Function

    Public Shared Function GetUnits(type As UnitType) As IEnumerable(Of Unit)
        ' Filters Values lazily by type.
        Return Values.Where(Function(u) u.Type = type)
    End Function

    Public Shared Function GetDefaultUnit(unitType As UnitType) As Unit
        Select Case unitType
            Case UnitType.Weight
                Return Grams
            Case UnitType.Volume
                Return Milliliters
            Case UnitType.Length
                Return Centimeters
            Case UnitType.Time
                Return Minutes
            Case UnitType.Unit
                Return Un
        End Select
        ' Reached only for a value outside the five enum members.
        Return Nothing
    End Function

    Public Overrides Function ToString() As String
        Return Symbol
    End Function

    Public Enum UnitType
        Weight
        Volume
        Length
        Time
        Unit
    End Enum
End Class

End Namespace
