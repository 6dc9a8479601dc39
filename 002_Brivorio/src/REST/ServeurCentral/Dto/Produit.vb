' Holds product data as a plain transfer object, with two Decimal amounts, Prix and Consigne, and
' no logic.
Namespace REST.ServeurCentral.Dto

    Public Class Produit

        Public Property Nom As String
        Public Property Numero As String
        Public Property Prix As Decimal
        Public Property Consigne As Decimal

    End Class

End Namespace
