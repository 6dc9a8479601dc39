' Shows the data for a product sold by weight on a label: the packing date, the best-before date,
' the net weight, the price per kilogram and the total price. All fields are filled when
' EtiquetteInfo is assigned. The assignment throws EtiquetteInfoLoadException if there is no
' weight or if the product is not sold by weight. The component has no settings of its own, so it
' saves as an empty element and offers no editors.
Imports Brivorio.Database

Namespace Etiquette
Partial Public Class ByWeightLabelDataControl

    Inherits Windows.Controls.UserControl

    Implements IEtiquetteComponent

    Friend Const XmlName As String = "byweightdata"

    Private _DisplayName As String = "Données au poids",
            _AllowAutoSize As Boolean = False

    Private _MeilleurAvantLabelText As String

    Public Sub New()
        Me.InitializeComponent()
        ' Keeps the caption set in the designer, so it can be restored after being blanked for a
        ' product with no best-before date.
        Me._MeilleurAvantLabelText = Me.MeilleurAvantLabel.Text
    End Sub

    Public WriteOnly Property EtiquetteInfo As EtiquetteInfo Implements IEtiquetteComponent.EtiquetteInfo
        Set(value As EtiquetteInfo)
            Using BrivorioDB = Context.OpenBrivorioDB(False)
                Dim produit = value.GetProduit,
                    today As Date

                today = DateAndTime.Today()

                Me.EmballeLe.Text = today.ToString("yyyy-MM-dd")
                ' An explicit expiry date takes priority. Otherwise the date is today plus
                ' JoursMeilleurAvant, so 10 gives today plus 10 days. With neither an expiry date
                ' nor a day count, both the value and its caption are cleared.
                If value.DateExpiration IsNot Nothing OrElse produit.JoursMeilleurAvant <> 0 Then
                    Me.MeilleurAvantLabel.Text = Me._MeilleurAvantLabelText
                    Me.MeilleurAvant.Text = If(
                        value.DateExpiration,
                        today.AddDays(produit.JoursMeilleurAvant)).ToString("yyyy-MM-dd")
                Else
                    Me.MeilleurAvant.Text = String.Empty
                    Me.MeilleurAvantLabel.Text = String.Empty
                End If
                ' These checks run after the dates are written, so when one of them throws, the
                ' dates are already updated while the weight and prices keep their previous text.
                If value.Weight Is Nothing Then
                    Throw New EtiquetteInfoLoadException("Un poids est requis pour l'affichage des données au poids.")
                ElseIf produit.AuPoids = False Then
                    Throw New EtiquetteInfoLoadException("Un produit au poids est requis pour l'affichage des données au poids.")
                End If
                ' Shows three decimals, so 0.5 appears as "0.500".
                Me.PoidsNet.Text = value.Weight.Value.ToString("0.000")

                Dim prixDeVenteConfig As New PrixDeVenteConfig
                prixDeVenteConfig.Type = PrixDeVenteType.Actif
                prixDeVenteConfig.Caisse = value.Caisse
                prixDeVenteConfig.Unit = Unit.Kilograms
                prixDeVenteConfig.Round = True

                ' The first call is made before Quantity is set and gives the per-kilogram price.
                ' The same config is then reused with Quantity set to the weight to get the total,
                ' so the order of these two calls matters.
                Me.PrixUnitaire.Text = produit.GetPrixDeVente(prixDeVenteConfig).ToString("0.00")
                prixDeVenteConfig.Quantity = value.Weight.Value
                Me.PrixTotal.Text = produit.GetPrixDeVente(prixDeVenteConfig).ToString("0.00")
            End Using
        End Set
    End Property

    Public ReadOnly Property DisplayName As String Implements IEtiquetteComponent.DisplayName
        Get
            Return Me._DisplayName
        End Get
    End Property

    Public ReadOnly Property AllowAutoSize As Boolean Implements IEtiquetteComponent.AllowAutoSize
        Get
            Return Me._AllowAutoSize
        End Get
    End Property

    Public Function ToXml() As XElement Implements IEtiquetteComponent.ToXml
        ' The element has no attributes, and FromXml ignores the element's content.
        Return New XElement(XmlName)
    End Function

    Friend Shared Function FromXml(ByVal element As XElement) As IEtiquetteComponent
        Return New ByWeightLabelDataControl()
    End Function

    Public Function GetEditControls() As System.Collections.Generic.IEnumerable(Of Editor) Implements IEtiquetteComponent.GetEditControls
        ' There are no editable settings, so the component returns no editors.
        Return Enumerable.Empty(Of Editor)
    End Function

End Class
End Namespace
