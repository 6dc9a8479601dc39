' Gathers the product key, version, NomCommerce and AdresseSuccursale from configuration into one
' object through Create, and formats the last two for display.
Namespace REST.ServeurActivation.Dto
''' <summary>
''' Classe de "transfer object" contenant les informations de version et de nom de KIT
''' </summary>
Public Class ProductInfo
    Public Property ProductKey As String
    Public Property NomCommerce As String
    Public Property AdresseSuccursale As String
    Public Property Version As String

    Public Shared Function Create() As ProductInfo
        Dim info = New ProductInfo
        info.ProductKey = Configuration.Config.ProductKey.Value
        ' Version is stored as text through ToString, whatever its configured type.
        info.Version = Configuration.Config.Version.Value.ToString()

        info.NomCommerce = Configuration.Config.NomCommerce.Value
        info.AdresseSuccursale = Configuration.Config.AdresseSuccursale.Value

        Return info
    End Function

    Public Function GetDisplayName() As String
        ' With NomCommerce "A" and AdresseSuccursale "B", this returns "A (B)".
        Return String.Format("{0} ({1})", NomCommerce, AdresseSuccursale)

    End Function

End Class

End Namespace
