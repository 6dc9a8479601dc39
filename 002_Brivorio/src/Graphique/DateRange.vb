' Holds a date span; the two-argument constructor drops the time of day from both ends.
Namespace Graphique
Public Class DateRange
    Public Property DateFrom() As DateTime
	Public Property DateTo() As DateTime

	Public Sub New(date1 As DateTime, date2 As DateTime)
		DateFrom = date1.Date
		DateTo = date2.Date
	End Sub

	Public Sub New()
	End Sub

End Class
End Namespace
