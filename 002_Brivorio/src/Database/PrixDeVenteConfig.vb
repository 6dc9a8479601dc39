' Value type grouping a sale-price setting: type, flags, unit, optional quantity.
Namespace Database
Public Structure PrixDeVenteConfig

    Public Property Type As PrixDeVenteType
    Public Property Caisse As Boolean
    Public Property Unit As Unit
    Public Property Quantity As Decimal?
    Public Property Round As Boolean

End Structure
End Namespace
