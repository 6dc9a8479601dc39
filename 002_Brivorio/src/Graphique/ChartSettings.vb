' Holds chart options as public mutable fields, defaulting to weekly spread, summed totals,
' stacked columns, zero decimals and optional features off.
Namespace Graphique
Public Class ChartSettings


    ''' <summary>
    ''' Has no initializer, so it stays Nothing until assigned.
    ''' </summary>
    Public DateRange As DateRange
    Public DataSpread As DataSpread = DataSpread.Semaine
    Public DataMode As DataMode = DataMode.TotalSommaire
    Public StackedStyle As StackedStyle = StackedStyle.Empilé

    Public TypeDeFormule As TypeDeFormule = TypeDeFormule.Somme
    Public TypeDeGraphique As TypeDeGraphique = TypeDeGraphique.Column

    Public NbDecimalPlaces As Integer = 0

    Public TypeDeVenteEnabled As Boolean = False
    Public TypeDeVente As TypeDeVente = TypeDeVente.Tout

    Public Is3D As Boolean = False
    Public ValuesDisplayed As Boolean = False
    Public LegendDisplayed As Boolean = False

    Public LigneDeTendanceEnabled As Boolean = False
    Public LigneDeTendanceVal As Double = 0

    Public YMaxEnabled As Boolean = False
    Public YMaxVal As Double = 0

    Public YMinEnabled As Boolean = False
    Public YMinVal As Double = 0

    ''' <summary>
    ''' Unlike YMaxVal and YMinVal, this has no paired Enabled flag.
    ''' </summary>
    Public XMaxVal As Double = 0


End Class

End Namespace
