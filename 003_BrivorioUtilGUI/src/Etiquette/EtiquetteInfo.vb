' Holds the data for printing labels of one product (count, weight, lot, origin, expiry, nutrition
' facts) and converts it to and from a Database.EtiquetteImpression record. Nutrition data is
' stored in the record as one serialized value: a tuple of the French and English measure
' descriptions plus the nutrient dictionary, which the record constructor reads back in the same
' shape. Product and recipe lookups each open their own database context, and load failures are
' reported through EtiquetteInfoLoadException and its subclass.
Namespace Etiquette
Public Structure EtiquetteInfo
    Public Property Count As Integer
    Public Property ProduitID As Guid
    Public Property Caisse As Boolean
    Public Property Weight As Nullable(Of Decimal)
    Public Property ValeurNutritiveData As ValeurNutritiveData
    Public Property DescriptionCombo As String
    Public Property NumeroLot As String
    Public Property NumeroTransInv As String
    Public Property Provenance As String
    Public Property DateExpiration As Nullable(Of Date)

    ''' <summary>
    ''' Count starts at 1 here, while the parameterless structure constructor leaves it at 0.
    ''' </summary>
    Public Sub New(produitID As Guid)
        Count = 1
        Me.ProduitID = produitID
    End Sub

#Region "Load/Save from db"
    Public Function GetProduit() As Database.Produit
        ' The context stays open only for the lookup; Using disposes it after the return value is
        ' taken.
        Using Database.Context.OpenBrivorioDB(False)
            Return Database.Produit.GetByProduitID(ProduitID)
        End Using
    End Function

    Public Function GetRecette() As Database.Recette
        Using Database.Context.OpenBrivorioDB(False)
            Dim recette = Database.Recette.GetByFK_ProduitID(ProduitID)
            ' A product without a recipe is a load error rather than a Nothing result.
            If recette Is Nothing Then
                Throw New EtiquetteInfoLoadException("Le produit donné n'a pas de recette associée")
            End If
            Return recette
        End Using
    End Function

    ''' <summary>
    ''' Caisse and NumeroTransInv are not written to the record, and the constructor below does not
    ''' read them, so they come back at their defaults after a round trip.
    ''' </summary>
    Public Sub ToEtiquetteImpression(ByRef impression As Database.EtiquetteImpression)
        impression.Count = Count
        impression.ProduitID = ProduitID
        impression.Weight = Weight

        impression.DescriptionCombo = DescriptionCombo
        impression.NumeroLot = NumeroLot
        impression.Provenance = Provenance
        impression.DateExpiration = DateExpiration

        ' Cleared first so that a record previously filled by another item keeps no old nutrition
        ' data when this one has none.
        impression.ValeurNutritiveData = Nothing
        If ValeurNutritiveData IsNot Nothing Then
            ' The shape built here must stay the same type as the one deserialized in the record
            ' constructor below.
            Dim serialized = Tuple.Create(Tuple.Create(ValeurNutritiveData.Measure.DescriptionFR, ValeurNutritiveData.Measure.DescriptionEN), ValeurNutritiveData.Nutrients.ToDictionary)
            impression.ValeurNutritiveData = Serialization.Serialization.Serialize(serialized)
        End If
    End Sub

    Public Sub New(impression As Database.EtiquetteImpression)
        Count = impression.Count
        ProduitID = impression.ProduitID
        Weight = impression.Weight

        DescriptionCombo = impression.DescriptionCombo
        NumeroLot = impression.NumeroLot
        Provenance = impression.Provenance
        DateExpiration = impression.DateExpiration

        ValeurNutritiveData = Nothing
        If impression.ValeurNutritiveData IsNot Nothing Then
            Dim serialized = Serialization.Serialization.Deserialize(Of Tuple(Of Tuple(Of String, String), Dictionary(Of String, Decimal)))(impression.ValeurNutritiveData)
            Dim measure = New ValeurNutritiveMeasure With {.DescriptionFR = serialized.Item1.Item1, .DescriptionEN = serialized.Item1.Item2}
            ValeurNutritiveData = New ValeurNutritiveData With {.Measure = measure, .Nutrients = serialized.Item2}
        End If
    End Sub
#End Region
End Structure

Public Class EtiquetteInfoLoadException : Inherits Exception
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

''' <summary>
''' Derives from EtiquetteInfoLoadException, so handlers for load errors also catch it; it carries
''' the product whose nutrition data is missing.
''' </summary>
Public Class NoValeurNutritiveException : Inherits EtiquetteInfoLoadException
    Public ReadOnly Property ProduitID As Guid
    Public Sub New(produitID As Guid)
        MyBase.New("Aucune valeur nutritive spécifiée")
        Me.ProduitID = produitID
    End Sub
End Class
End Namespace
