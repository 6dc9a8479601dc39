' Builds a label component from an XML element by picking the type from the element's local name
' and passing the element to that type's own FromXml. The class only holds this shared factory;
' its private constructor keeps it from being instantiated.
Namespace Etiquette
Public Class EtiquetteComponent

    Public Shared Function FromXml(element As XElement) As IEtiquetteComponent
        Dim component As IEtiquetteComponent
        Select Case element.Name.LocalName
            Case "barcode" : component = BarcodeComponent.FromXml(element)
            Case "border" : component = BorderComponent.FromXml(element)
            Case "byweightdata" : component = ByWeightLabelDataControl.FromXml(element)
            Case "text" : component = InfoTextComponent.FromXml(element)
            Case "image" : component = ImageComponent.FromXml(element)
            Case "pastilles" : component = PastillesComponent.FromXml(element)
            Case "indicpiquant" : component = IndicateurPiquantComponent.FromXml(element)
            Case "valeurnutritive" : component = ValeurNutritiveComponent.FromXml(element)
            ' Any unrecognised element name stops loading with an exception that names the
            ' element, rather than skipping it.
            Case Else : Throw New Exception("Invalid type '" & element.Name.LocalName & "'")
        End Select
        Return component
    End Function

    ''' <summary>
    ''' Private so the type can only be used through its shared factory.
    ''' </summary>
    Private Sub New()
        MyBase.New
    End Sub

End Class
End Namespace
