' Builds a label text by concatenating an ordered list of info items into the component's Text.
' List changes and each item's ConfigChanged both run RefreshText, which uses the display texts,
' while assigning EtiquetteInfo recomputes Text from real values inside a database context. Items
' are saved as child elements of the component's XML and read back in order.
Imports System.Xml.Linq
Imports System.Text
Imports Brivorio.Database

Namespace Etiquette
	Public Class InfoTextComponent
		Inherits TextComponent

		Public ReadOnly Property Infos As _
			New ObservableList(Of InfoTypes.Info) With {.RaiseItemSwapped = False}

		Public Event InfosChanged(sender As InfoTextComponent)

		Public Sub New()
			' Subscribed before the default item is added, so adding that item already wires its
			' ConfigChanged and fills Text.
			AddHandler Infos.ListChanged, AddressOf Infos_ListChanged
			Infos.Add(New InfoTypes.TexteFixe("Texte fixe"))
		End Sub

		Protected Sub Infos_ListChanged(
		 sender As Object, e As ListChangedEventArgs(Of InfoTypes.Info))

			' Moves the ConfigChanged subscription from the removed or replaced item to the new
			' one, so a removed item no longer refreshes the text.
			If e.OldItem IsNot Nothing Then _
				RemoveHandler e.OldItem.ConfigChanged, AddressOf RefreshText
			If e.NewItem IsNot Nothing Then _
				AddHandler e.NewItem.ConfigChanged, AddressOf RefreshText

			RefreshText
			RaiseEvent InfosChanged(Me)
		End Sub

		''' <summary>
		''' The optional sender lets this serve directly as the ConfigChanged handler.
		''' </summary>
		Protected Sub RefreshText(Optional sender As Object = Nothing)
			Dim sb As New StringBuilder

			Infos.ForEach(Sub(i) sb.Append(i.GetDisplayText))

			Text = sb.ToString
		End Sub

		Friend Const XmlName = "text"

		Public Overrides ReadOnly Property DisplayName As String = "Texte"

		Public Overrides Function ToXml() As XElement
			Dim element = MyBase.ToXml
			element.Name = XmlName
			Infos.ForEach(Sub(i) element.Add(i.ToXml))
			Return element
		End Function

		Public Shared Function FromXml(element As XElement) As InfoTextComponent
			Dim component As New InfoTextComponent()
			TextComponent.FromXml(element, component)

			' Drops the default fixed-text item the constructor added, so the list holds exactly
			' the loaded infos.
			component.Infos.Clear()

			element.Elements("info").ForEach(
			 Sub(i) component.Infos.Add(InfoTypes.Info.FromXml(i)))

			Return component
		End Function

		Public Overrides WriteOnly Property EtiquetteInfo As EtiquetteInfo
			Set(value As EtiquetteInfo)
				Dim sb As StringBuilder

				Using Context.OpenBrivorioDB(False)
					sb = New StringBuilder
					For Each info In Me.Infos
						Dim infoText = info.GetText(value)
						' A single item with no value blanks the whole text rather than showing a
						' partial one.
						If infoText Is Nothing Then
							Me.Text = String.Empty
							Return
						End If
						sb.Append(infoText)
					Next

					Me.Text = sb.ToString
				End Using
			End Set
		End Property

		Public Overrides Function GetEditControls() As IEnumerable(Of Editor)
			Return MyBase.GetEditControls.Append(New InfoTextEditor(Me))
		End Function
	End Class
End Namespace
