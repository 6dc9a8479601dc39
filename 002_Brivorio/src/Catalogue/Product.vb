' Holds one catalogue product's case and unit data and its yes/no attributes, and turns those
' attributes into a short letter code for either language.
Imports Brivorio.Banque
Imports Brivorio.Extensions

Namespace Catalogue
    Public Class Product

        Public Property NumeroCaisse As String

        Public Property Numero As String

        Public Property Marque As String

        Public Property SousCategorie As String

        Public Property isVegan As Boolean

        Public Property isTPSApplicable As Boolean

        Public Property isNouveaute As Boolean

        Public Property isFromQuebec As Boolean

        Public Property isSansGluten As Boolean

        Public Property isBiologique As Boolean

        Public Property NomDeProduit As String

        Public Property NameDeProduit As String

        Public Property Format As String

        Public Property PrixCaisse As Decimal

        Public Property PrixUnitaire As Decimal

        ''' <summary>
        ''' Letters are appended in a fixed order: V, $, N, Q, then the gluten-free and organic
        ''' codes, which depend on the language. For example, a product that is vegan, gluten-free
        ''' and organic gives "VGFO" in English and "VSGB" otherwise.
        ''' </summary>
        Public Function getAttributsString(isEnglish As Boolean) As String
            Dim result As String = ""
            If isVegan Then result &= "V"
            If isTPSApplicable Then result &= "$"
            If isNouveaute Then result &= "N"
            If isFromQuebec Then result &= "Q"
            ' The Else belongs to the inner If isEnglish, so nothing is appended when isSansGluten
            ' is False.
            If isSansGluten Then If isEnglish Then result &= "GF" Else result &= "SG"
            If isBiologique Then If isEnglish Then result &= "O" Else result &= "B"
            Return result

        End Function



    End Class

End Namespace
