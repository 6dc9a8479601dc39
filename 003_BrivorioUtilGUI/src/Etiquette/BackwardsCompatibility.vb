' Upgrades label XML documents saved by older versions of the program by collecting transformation
' patches in one shared patchwork. Each patch is a procedure that edits the XDocument in place,
' paired with the version it is tagged with. The module constructor builds the list once, when the
' module is first used, and callers reach it only through the read-only property.
Imports Brivorio.Util

Namespace Etiquette
Friend Module BackwardsCompatibility
    Private _BackwardsCompatibilityPatchwork As Patchwork(Of XDocument)

    Public ReadOnly Property BackwardsCompatibilityPatchwork As Patchwork(Of XDocument)
        Get
            Return _BackwardsCompatibilityPatchwork
        End Get
    End Property

    ''' <summary>
    ''' Patches are added in ascending version order; of the two tagged 1.0.487, AddPageDimensions
    ''' is added before UpdateInfoText.
    ''' </summary>
    Sub New()
        _BackwardsCompatibilityPatchwork = New Patchwork(Of XDocument)()
        _BackwardsCompatibilityPatchwork.Add(New Patch(Of XDocument)(New Version("1.0.487"), AddressOf AddPageDimensions))
        _BackwardsCompatibilityPatchwork.Add(New Patch(Of XDocument)(New Version("1.0.487"), AddressOf UpdateInfoText))
        _BackwardsCompatibilityPatchwork.Add(New Patch(Of XDocument)(New Version("1.0.503"), AddressOf AddPageScale))
        _BackwardsCompatibilityPatchwork.Add(New Patch(Of XDocument)(New Version("1.0.630"), AddressOf ChangeAuPoids))
    End Sub

    ''' <summary>
    ''' Converts the old Boolean aupoids flag into a numeric code: a value CBool reads as True
    ''' becomes "2" and False becomes "0". Only info elements whose type matches the PrixDeVente
    ''' type name are changed, and any without an aupoids attribute are left alone.
    ''' </summary>
    Private Sub ChangeAuPoids(ByRef document As XDocument)
        For Each infoElement As XElement In document.Root.Descendants("info")
            Dim typeAttribute As XAttribute = infoElement.Attribute("type")
            If typeAttribute IsNot Nothing AndAlso typeAttribute.Value = (New InfoTypes.PrixDeVente().Name) Then
                Dim auPoidsAttribute As XAttribute = infoElement.Attribute("aupoids")
                If auPoidsAttribute IsNot Nothing Then
                    ' A text CBool cannot read, such as an empty value, raises
                    ' InvalidCastException and stops the patch.
                    Dim val As Boolean = CBool(auPoidsAttribute.Value)
                    auPoidsAttribute.Value = CStr(If(val, 2, 0))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the page element's scale attribute up to the root. A document with no page element,
    ''' or a page with no scale, is left unchanged.
    ''' </summary>
    Private Sub AddPageScale(ByRef document As XDocument)
        Dim pageElement As XElement = document.Root.Element("page")
        If Not IsNull(pageElement) Then
            Dim scaleValue As String = Nothing 'Default
            If Brivorio.Util.Util.TryGetAttributeValue(pageElement, "scale", scaleValue, False) Then
                document.Root.Add(New XAttribute("scale", scaleValue))
            End If
        End If
    End Sub

    Private Sub AddPageDimensions(ByRef document As XDocument)
        Dim pageElement As XElement = document.Root.Element("page")
        Dim attributeValue As [String] = Nothing 'Default
        Dim rotation As Integer = Nothing 'Default

        If Not IsNull(pageElement) Then
            If Brivorio.Util.Util.TryGetAttributeValue(pageElement, "rotation", rotation, False) Then
                ' An odd rotation, such as 1 or 3, passes the height and width values to Swap
                ' before they are copied up to the root.
                If CInt(rotation) Mod 2 = 1 Then
                    Dim heightAttribute As XAttribute = pageElement.Attribute("height")
                    Dim widthAttribute As XAttribute = pageElement.Attribute("width")
                    If IsNotNull(widthAttribute) AndAlso IsNotNull(heightAttribute) Then Brivorio.Util.Util.Swap(heightAttribute.Value, widthAttribute.Value)
                End If
            End If

            'Ajouter un attribut pageheight au XDocument.
            If (Brivorio.Util.Util.TryGetAttributeValue(pageElement, "height", attributeValue, False)) Then
                ' Lifts the page dimensions onto the root as pageheight and pagewidth.
                document.Root.Add(New XAttribute("pageheight", attributeValue))
            End If

            'Ajouter un attribut pagewidth au XDocument.
            If (Brivorio.Util.Util.TryGetAttributeValue(pageElement, "width", attributeValue, False)) Then
                ' attributeValue still holds the height here, but an attribute is added only when
                ' the width lookup succeeds.
                document.Root.Add(New XAttribute("pagewidth", attributeValue))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rewrites each old infotext element as a text element whose new children come in this order:
    ''' a fixed-text piece for a non-empty prefix, a deep copy of the element renamed info, then a
    ''' fixed-text piece for a non-empty suffix.
    ''' </summary>
    Private Sub UpdateInfoText(ByRef document As XDocument)
        For Each infoTextElement As XElement In document.Root.Descendants("infotext")
            'Renommer l’élément en text.
            infoTextElement.Name = "text"

            'Ajouter un élément info dans infoTextElement.
            Dim infoElement As XElement = New XElement(infoTextElement)
            ' The copy is taken before any child is added, so it carries the original attributes
            ' and children but not the prefix piece. Its old info attribute is repeated as a type
            ' attribute.
            infoElement.Name = "info"
            If infoElement.Attribute("info") IsNot Nothing Then infoElement.Add(New XAttribute("type", infoElement.Attribute("info").Value))

            Dim affix As String = String.Empty

            If Brivorio.Util.Util.TryGetAttributeValue(infoTextElement, "prefix", affix, False) AndAlso affix <> String.Empty Then infoTextElement.Add((New InfoTypes.TexteFixe(affix).ToXml))

            ' Adding the copy between the two affix checks is what puts the prefix before it and
            ' the suffix after it.
            infoTextElement.Add(infoElement)

            If Brivorio.Util.Util.TryGetAttributeValue(infoTextElement, "suffix", affix, False) AndAlso affix <> String.Empty Then infoTextElement.Add((New InfoTypes.TexteFixe(affix).ToXml))
        Next
    End Sub
End Module
End Namespace
