' Prints a product's storage location, chosen by the Boolean PrinSecConfig setting. True, the
' default, gives the principal location, found through the product's localisation foreign key.
' False gives the product's own secondary location text. PrinSecConfig supplies the two combo box
' choices and is stored under the attribute name prinsec.
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

Namespace Etiquette.InfoTypes
    Public Class Location
        Inherits Info

        Dim _Name As String = "LOCATION"
        Dim _DisplayName As String = "Location"

        Public Overrides ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        Public Overrides ReadOnly Property DisplayName As String
            Get
                Return _DisplayName
            End Get
        End Property

        Public ReadOnly Property Type As New PrinSecConfig

        Public Sub New()
            Config.Add(Type)
        End Sub

        Public Overrides Function GetDisplayText() As String
            If Not Type.Value Then
                Return "Location secondaire"
            End If
            Return "Location principale"
        End Function

        Public Overrides Function GetText(info As EtiquetteInfo) As String
            Using Database.Context.OpenBrivorioDB()
                Dim produit = info.GetProduit()

                ' The secondary location comes straight from the product record, with no further
                ' lookup.
                If Not Type.Value Then
                    Return produit.LocSec
                End If

                Dim localisationID = produit.FK_LocalisationID

                ' A product with no localisation link prints an empty string instead of failing.
                If Not localisationID.HasValue Then
                    Return String.Empty
                End If

                Return Database.Localisation.GetByID(localisationID.Value).LocPrin
            End Using
        End Function
    End Class

    Public Class PrinSecConfig
        Inherits ComboBoxConfig(Of Boolean)

        Dim _Name As String = "prinsec"
        Dim _DisplayName As String = "Type"

        Public Overrides ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        Public Overrides ReadOnly Property DisplayName As String
            Get
                Return _DisplayName
            End Get
        End Property

        Public Sub New()
            ' A new field starts on the principal location.
            Value = True
        End Sub

        Public Overrides Iterator Function GetComboBoxItems() As IEnumerable(Of ListItem(Of Boolean))
            ' Each label shown in the combo box maps to the Boolean stored in Value.
            Yield New ListItem(Of Boolean)("Principale", True)
            Yield New ListItem(Of Boolean)("Secondaire", False)
        End Function
    End Class
End Namespace
