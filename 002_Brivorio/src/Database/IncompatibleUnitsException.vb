' Exception raised when converting between units of different types, such as weight and volume.
Namespace Database
Public Class IncompatibleUnitsException : Inherits Exception

    Public Sub New(unitFrom As Unit, unitTo As Unit)
        MyBase.New($"Cannot convert from {unitFrom.Symbol} to {unitTo.Symbol} because they are not of the same type")
    End Sub

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

End Class
End Namespace
