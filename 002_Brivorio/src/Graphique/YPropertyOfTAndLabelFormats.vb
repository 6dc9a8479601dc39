' Builds .NET composite format strings for chart axis labels from a decimal-place count.
' YProperty(Of T) passes a label format, a head folder, a typed value expression and an optional
' filter unchanged to the base YProperty.
Imports System.Linq.Expressions

Namespace Graphique
    Public Class YProperty(Of T)
        Inherits YProperty

        Public Sub New(labelFormat As LabelFormat, headFolder As HeadFolder, expression As Expression(Of Func(Of T, Double)), Optional filter As Expression(Of Func(Of T, Boolean)) = Nothing)
            MyBase.New(labelFormat, headFolder, expression, filter)
        End Sub

    End Class

    Public MustInherit Class LabelFormat
        Public MustOverride Overloads Function ToString(decimalPlaces As Integer) As String
    End Class

    Public Class PercentLabelFormat
        Inherits LabelFormat

        ''' <summary>
        ''' Example: 2 decimal places gives "{0.00}%" and 0 gives "{0}%", because the dot is added
        ''' only for a positive count.
        ''' </summary>
        Overloads Overrides Function ToString(decimalPlaces As Integer) As String
            Dim ret = "{0"
            If decimalPlaces > 0 Then ret += "."
            ret += New String("0"c, decimalPlaces)
            ret += "}%"
            Return ret
        End Function
    End Class

    Public Class DecimalLabelFormat
        Inherits LabelFormat

        Overloads Overrides Function ToString(decimalPlaces As Integer) As String
            ' Example: 2 decimal places gives "#.##".
            Return "#." + New String("#"c, decimalPlaces)
        End Function
    End Class

    Public Class IntegerLabelFormat
        Inherits DecimalLabelFormat
    End Class

End Namespace
