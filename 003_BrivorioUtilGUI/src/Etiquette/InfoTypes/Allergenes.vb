' Supplies the default allergen text for labels under the fixed name ALLERGENES. The text is read
' from configuration each time it is requested.
Namespace Etiquette.InfoTypes
Public Class Allergenes
    Inherits Info

    Private _Name As String = "ALLERGENES"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    Private _DisplayName As String = "Allergènes par défaut"
    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
    End Property

    Public Overrides Function GetDisplayText() As String
        Return Configuration.Config.TextAllergenes.Value
    End Function

    ''' <summary>
    ''' The label info is ignored, so every label gets the same configured text.
    ''' </summary>
    Public Overrides Function GetText(ByVal info As EtiquetteInfo) As String
        Return GetDisplayText()
    End Function

End Class
End Namespace
