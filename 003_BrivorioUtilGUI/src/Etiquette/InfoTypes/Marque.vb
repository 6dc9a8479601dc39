' Prints the product's brand. GetText runs the lookup inside the OpenBrivorioDB overload that
' takes a function and returns its result. The preview is always the fixed word Marque.
Namespace Etiquette.InfoTypes
    Public Class Marque
        Inherits Info

        Dim _Name As String = "MARQUE"
        Dim _DisplayName As String = "Marque"

        Public Overrides ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        Public Overrides ReadOnly Property DisplayName As String
            Get
                Return _DisplayName
            End Get
        End Property

        Public Overrides Function GetDisplayText() As String
            Return "Marque"
        End Function

        Public Overrides Function GetText(info As EtiquetteInfo) As String
            Return Database.Context.OpenBrivorioDB(Function() info.GetProduit().Marque)
        End Function
    End Class
End Namespace
