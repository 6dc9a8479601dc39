' Holds the rest of BarcodeComponent: its XML element name, a constructor with a sample number,
' the interface backing values, the product number settings, and an editor list that yields one
' BarcodeEditor.
Namespace Etiquette
Partial Public Class BarcodeComponent

    Friend Const XmlName As String = "barcode"

    Public Sub New()
        InitializeComponent()
        ' A twelve-digit sample makes a new component render through the UPC-A path until
        ' EtiquetteInfo replaces it.
        Barcode = "123456789012"
    End Sub


#Region "Implémentation de l'interface IEtiquetteComponent"

    ' Nom visible
    Private _DisplayName As String = "Code-barres"

    ' Auto-sizable
    Private _AllowAutoSize As Boolean = False

    ' Données sur le produit
    Public Property BarcodeType As InfoTypes.NumeroProduitType = InfoTypes.NumeroProduitType.Principal
    Public Property UPCWithPrice As Boolean = False

#End Region


    ' Itérateur requis par IEtiquetteComponent
    Public Iterator Function GetEditControls() As IEnumerable(Of Editor) Implements IEtiquetteComponent.GetEditControls
        Yield New BarcodeEditor(Me)
    End Function

End Class
End Namespace
