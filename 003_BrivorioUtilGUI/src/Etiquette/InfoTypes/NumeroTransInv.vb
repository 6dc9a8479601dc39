' Prints the inventory transaction number carried by the label data; the text that needs no label
' data is the display name.
Namespace Etiquette.InfoTypes
Public Class NumeroTransInv
    Inherits Info

    Public Overrides ReadOnly Property Name As String = "NUMERO_TRANS_INVENTAIRE"

    Public Overrides Function GetDisplayText() As String
        Return DisplayName
    End Function

    Public Overrides Function GetText(info As EtiquetteInfo) As String
        ' A missing number raises a load error instead of printing blank text.
        If info.NumeroTransInv Is Nothing Then
            Throw New EtiquetteInfoLoadException("Aucune numéro de transaction spécifié")
        End If

        Return info.NumeroTransInv
    End Function

    Public Overrides ReadOnly Property DisplayName As String = "Numéro Transaction Inventaire"
End Class
End Namespace
