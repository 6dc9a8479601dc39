' A WPF user control that shows one label page and lets the user edit the layouts placed on it.
' Each layout added to Components is put on an internal Canvas and wired to the page's mouse and
' selection handling; removing it undoes all of that. Clicking a layout selects it (Ctrl toggles),
' and keys move, resize, rotate, delete, copy or paste the selected layouts. The page reads and
' writes itself as a "page" XML element holding one child per layout. RenderPage draws it to a
' bitmap, overlays the barcodes and applies the page rotation.
Imports System.Windows.Input
Imports System.Windows.Media

Namespace Etiquette
Public Class EtiquettePage
  Inherits System.Windows.Controls.UserControl

  Public Sub New()
    Me.Focusable = True
    Me.FontFamily = New System.Windows.Media.FontFamily("Segoe UI")
    Me.Background = System.Windows.Media.Brushes.White
    Me.AddChild(Me.Canvas)

    AddHandler Components.ListChanged, AddressOf Components_ListChanged
    ' Runs after every list change and gives each layout the z-index that ForEach passes with it,
    ' so Canvas stacking follows the list, not the order children were added.
    AddHandler Components.ListChanged, Sub() EnumerableUtil.ForEach(Of EtiquetteComponentLayout)(Me.Components, AddressOf System.Windows.Controls.Panel.SetZIndex)
    ' Taking focus on click lets the KeyDown handler below receive key presses.
    AddHandler Me.MouseDown, Sub() Me.Focus()
  End Sub

  Public Event SelectedComponentsChanged(sender As EtiquettePage)
  Public Event PageNameChanged(sender As EtiquettePage)
  Public Event RotationChanged(sender As EtiquettePage)

  Private _Name As String = String.Empty
  Public Property Name As String
    Get
      Return _Name
    End Get
    Set(value As String)
      ' Compared before assigning, so setting the same name again raises no event.
      Dim changed = Me.Name <> value
      _Name = value
      If changed Then RaiseEvent PageNameChanged(Me)
    End Set
  End Property

  Private _Rotation As Integer = 0
  Public Property Rotation As Integer
    Get
      Return _Rotation
    End Get
    Set(value As Integer)
      Dim changed = value <> Me.Rotation
      _Rotation = value
      If changed Then RaiseEvent RotationChanged(Me)
    End Set
  End Property

  Public Property Repeat As Integer = 1

  Private _Components As New ObservableList(Of EtiquetteComponentLayout)() With {
    .RaiseItemSet = False
  }
  Public ReadOnly Property Components As ObservableList(Of EtiquetteComponentLayout)
    Get
      Return _Components
    End Get
  End Property

  Public ReadOnly Property SelectedComponents As IEnumerable(Of EtiquetteComponentLayout)
    Get
      Return Components.Where(Function(c) c.Selected)
    End Get
  End Property

  ''' <summary>
  ''' Reached only by clicks on empty page area: ComponentClicked marks clicks on a layout as
  ''' handled, so the selection it just made is kept.
  ''' </summary>
  Public Sub ClearSelection() Handles Me.MouseDown
    EnumerableUtil.ForEach(Me.SelectedComponents, Sub(c) c.Selected = False)
  End Sub

  Friend ReadOnly Property Canvas As System.Windows.Controls.Canvas
    Get
      Return _Canvas
    End Get
  End Property
  Private _Canvas As New System.Windows.Controls.Canvas

  Private Sub Components_ListChanged(sender As Object, e As ListChangedEventArgs(Of EtiquetteComponentLayout))
    Select Case e.Action
      Case ListChangedAction.ItemAdded
        Me.Canvas.Children.Add(e.NewItem)
        e.NewItem.EtiquettePage = Me
        AddHandler e.NewItem.MouseDown, AddressOf ComponentClicked
        AddHandler e.NewItem.SelectedChanged, AddressOf RaiseEvent_SelectedComponentsChanged
        ' Adding or removing a layout that is already selected changes SelectedComponents without
        ' any SelectedChanged firing, so the page raises the event itself.
        If e.NewItem.Selected Then RaiseEvent SelectedComponentsChanged(Me)
      Case ListChangedAction.ItemRemoved
        Me.Canvas.Children.Remove(e.OldItem)
        e.OldItem.EtiquettePage = Nothing
        RemoveHandler e.OldItem.MouseDown, AddressOf ComponentClicked
        RemoveHandler e.OldItem.SelectedChanged, AddressOf RaiseEvent_SelectedComponentsChanged
        If e.OldItem.Selected Then RaiseEvent SelectedComponentsChanged(Me)
    End Select
  End Sub

#Region " Selection "
  ''' <summary>
  ''' While deferral is on, each layout's SelectedChanged only sets a flag, and Finally raises one
  ''' event. Example: three layouts selected, plain click on a fourth makes four Selected changes
  ''' but one SelectedComponentsChanged.
  ''' </summary>
  Protected Sub ComponentClicked(sender As Object, e As MouseButtonEventArgs)
    Try
      Dim multiselect = Keyboard.IsKeyDown(Key.LeftCtrl) Or Keyboard.IsKeyDown(Key.RightCtrl)
      Defer_SelectedComponentsChanged = True
      SelectedComponentsChanged_Raised = False

      For Each component In Me.Components
        If sender Is component Then
          ' Ctrl toggles only the clicked layout; a plain click selects it and clears every other
          ' selection.
          component.Selected = If(multiselect, Not component.Selected, True)
        Else
          If component.Selected AndAlso Not multiselect Then component.Selected = False
        End If
      Next

      Me.Focus()
      e.Handled = True
    Finally
      Defer_SelectedComponentsChanged = False
      If SelectedComponentsChanged_Raised Then RaiseEvent_SelectedComponentsChanged()
    End Try
  End Sub

  Private Sub RaiseEvent_SelectedComponentsChanged()
    If Not Defer_SelectedComponentsChanged Then
      RaiseEvent SelectedComponentsChanged(Me)
    Else
      SelectedComponentsChanged_Raised = True
    End If
  End Sub

  Private SelectedComponentsChanged_Raised As Boolean = False
  Private Defer_SelectedComponentsChanged As Boolean = False

#End Region

#Region " Key handling "
  ''' <summary>
  ''' Shared, so layouts copied on one page can be pasted on any other page.
  ''' </summary>
  Protected Shared Property Clipboard As XElement() = Nothing

  ''' <summary> Could be used to move/resize, but mainly used to alter components properties. </summary>
  Private Sub OnKeyPress(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
    Dim shift = Keyboard.IsKeyDown(Key.LeftShift) Or Keyboard.IsKeyDown(Key.RightShift)
    Dim ctrl = Keyboard.IsKeyDown(Key.LeftCtrl) Or Keyboard.IsKeyDown(Key.RightCtrl)

    ' ToList snapshots the selection so Delete can remove layouts from Components during the loop.
    For Each component In Me.SelectedComponents.ToList()
      Select Case e.Key
        ' Ctrl with an arrow resizes by one unit; without Ctrl it moves by one unit.
        Case Key.Up : If ctrl Then component.Height -= 1 Else component.Y -= 1
        Case Key.Down : If ctrl Then component.Height += 1 Else component.Y += 1
        Case Key.Left : If ctrl Then component.Width -= 1 Else component.X -= 1
        Case Key.Right : If ctrl Then component.Width += 1 Else component.X += 1

        Case Key.R : component.Rotation += If(shift, -1, +1)
        Case Key.Delete : Me.Components.Remove(component)
        Case Key.Escape : component.Selected = False
      End Select
    Next
    If ctrl Then
      Select Case e.Key
        Case Key.C, Key.X
          ' Stores XML rather than the layouts, so each paste builds new, independent layouts.
          Clipboard = Me.SelectedComponents.Select(Function(c) c.ToXml()).ToArray()
          If e.Key = Key.X Then Me.SelectedComponents.ToList().ForEach(Sub(c) Me.Components.Remove(c))
        Case Key.V
          If Clipboard IsNot Nothing Then
            EnumerableUtil.ForEach(Clipboard.Select(AddressOf EtiquetteComponentLayout.FromXml), AddressOf Components.Add)
          End If
      End Select
    End If
    ' Every key is marked handled, including keys with no action here.
    e.Handled = True
  End Sub
#End Region

  Public WriteOnly Property EtiquetteInfo As EtiquetteInfo
    Set(value As EtiquetteInfo)
      EnumerableUtil.ForEach(Me.Components, Sub(c) c.ChildEtiquetteComponent.EtiquetteInfo = value)
    End Set
  End Property

  Public Function RenderPage(scale As Integer) As Bitmap
    ' Works on a copy of the rendered control image so barcodes can be drawn over it at the same
    ' scale before the page rotation is applied.
    Dim image = New Bitmap(WPFUtil.ToImage(Me, scale)) 'Create a copy of the sensitive canvas image (to overlay barcodes)
    EnumerableUtil.ForEach(EnumerableUtil.Where(Of BarcodeComponent)(Me.Components.Select(Function(c) c.ChildEtiquetteComponent)), Sub(b) b.Overlay(image, scale))
    BitmapUtil.Rotate(image, Me.Rotation)
    Return image
  End Function

  Friend Const XmlName As String = "page"

  ''' <summary>
  ''' The color starts as white, so white is used when TryGetAttributeValue does not set it.
  ''' </summary>
  Public Shared Function FromXml(element As XElement) As EtiquettePage
    Dim page As New EtiquettePage
    With page
      Brivorio.Util.Util.TryGetAttributeValue(element, "name", .Name, False)
      Brivorio.Util.Util.TryGetAttributeValue(element, "repeat", .Repeat, False)
      Brivorio.Util.Util.TryGetAttributeValue(element, "rotation", .Rotation, False)

      Dim color = System.Drawing.Color.White : Brivorio.Util.Util.TryGetAttributeValue(element, "color", color, False)
      .Background = New SolidColorBrush(ColorUtil.ToMediaColor(color))

      ' Only "layout" children become components; other child elements are ignored.
      For Each e In element.Elements("layout")
        .Components.Add(EtiquetteComponentLayout.FromXml(e))
      Next
    End With
    Return page
  End Function

  Public Function ToXml() As XElement
    Dim element = New XElement(XmlName, {
      New XAttribute("name", Me.Name),
      New XAttribute("repeat", Me.Repeat),
      New XAttribute("rotation", Brivorio.Serialization.Serialization.Serialize(Me.Rotation)),
      New XAttribute("color", Brivorio.Serialization.Serialization.Serialize(ColorUtil.ToDrawingColor(DirectCast(Me.Background, SolidColorBrush).Color)))
    })

    ' Layouts are written in list order, which FromXml restores and which also sets their z-order.
    element.Add(Me.Components.Select(Function(l) l.ToXml()).ToArray())
    Return element
  End Function

End Class
End Namespace
