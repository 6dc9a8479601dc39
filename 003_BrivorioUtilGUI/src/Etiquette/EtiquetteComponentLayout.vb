' Wraps one label component in a grid placed on a Canvas, tracks its position through the Canvas
' attached Left/Top values, draws a blue border while selected, and rotates the child around its
' centre. While selected it handles the owning page's mouse moves itself. A press inside starts a
' move or an edge resize, recorded in the act structure, and each later move updates X, Y, Width
' and Height until the button is released. ToXml and FromXml write and rebuild the layout as a
' "layout" element holding the child component's own element.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Namespace Etiquette
Public Class EtiquetteComponentLayout
    Inherits Grid

    Public Event SelectedChanged()
    Public Event PositionChanged()
    Public Event RotationChanged()

    WithEvents _EtiquettePage As EtiquettePage
    Public Property EtiquettePage As EtiquettePage
        Get
            Return _EtiquettePage
        End Get
        Friend Set(value As EtiquettePage)
            _EtiquettePage = value
        End Set
    End Property

    Public Property X As Double
        Get
            ' X and Y are the Canvas attached Left and Top values, so they only place the element
            ' when its parent is a Canvas; changes to them raise PositionChanged through the
            ' handlers set in SetPositionHandlers.
            Return Canvas.GetLeft(Me)
        End Get
        Set(value As Double)
            Canvas.SetLeft(Me, value)
        End Set
    End Property
    Public Property Y As Double
        Get
            Return Canvas.GetTop(Me)
        End Get
        Set(value As Double)
            Canvas.SetTop(Me, value)
        End Set
    End Property

    Public Property Child As FrameworkElement
        Get
            ' The Border is always one of the children, so the child is the first element that is
            ' not the Border; Nothing when no child has been set.
            Return Me.Children.Cast(Of FrameworkElement).FirstOrDefault(Function(e)
                                                                            Return e IsNot Border
                                                                        End Function)
        End Get
        Set(value As FrameworkElement)
            If Child IsNot Nothing Then
                Me.Children.Remove(Child)
            End If
            Me.Children.Add(value)

            ' Reassigning Rotation applies the stored angle's RotateTransform to the newly added
            ' child, which would otherwise show unrotated; it also raises RotationChanged.
            Me.Rotation = Me.Rotation
        End Set
    End Property

    Public Property ChildEtiquetteComponent As IEtiquetteComponent
        Get
            ' Both directions rely on the component object being the same FrameworkElement that
            ' sits in the grid.
            Return Child
        End Get
        Set(value As IEtiquetteComponent)
            Me.Child = value
        End Set
    End Property

    Public Property Selected As Boolean
        Get
            ' Selection is stored only as the border width: a zero Thickness (the Nothing value)
            ' means not selected, and the 1-unit border set below means selected.
            Return Border.BorderThickness <> Nothing
        End Get
        Set(value As Boolean)
            ' Compared before writing so SelectedChanged is raised only on a real change, never
            ' when the same value is set again.
            Dim changed = Me.Selected <> value
            Me.Border.BorderThickness = If(value, New Thickness(1), Nothing)

            If changed Then
                RaiseEvent SelectedChanged()
            End If
        End Set
    End Property

    Private _Rotation As Double = 0
    Public Property Rotation As Double
        Get
            Return _Rotation
        End Get
        Set(value As Double)
            ' Adding 360 before Mod brings inputs from -360 upward into 0 to under 360: -90 gives
            ' 270, 370 gives 10.
            Me._Rotation = (value + 360) Mod 360
            If Child IsNot Nothing Then
                Child.RenderTransform = New RotateTransform(Me.Rotation)
                ' A centre origin makes the child turn around its middle rather than its top-left
                ' corner.
                Child.RenderTransformOrigin = New Point(0.5, 0.5)
            End If
            RaiseEvent RotationChanged()
        End Set
    End Property

    Friend WithEvents Border As Border
    Public Sub New()
        Me.Background = Brushes.Transparent

        Me.Border = New Border With {.BorderBrush = Brushes.Blue}
        ' The border starts at zero thickness, so this raises no SelectedChanged.
        Me.Selected = False
        Me.Children.Add(Me.Border)

        ' Set to 0 before the handlers are attached, so construction raises no PositionChanged.
        X = 0
        Y = 0

        SetPositionHandlers(True)
    End Sub

    Private _PositionHandlersAttached As Boolean = False

    Private Sub OnCanvasPositionChanged(sender As Object, e As EventArgs)
        RaiseEvent PositionChanged()
    End Sub

    Private Sub SetPositionHandlers(attach As Boolean)
        ' The flag makes repeated calls with the same value do nothing, so handlers are never
        ' added twice or removed when absent.
        If attach = _PositionHandlersAttached Then Exit Sub
        Dim leftDescriptor = DependencyPropertyDescriptor.FromProperty(Canvas.LeftProperty, Me.GetType)
        Dim topDescriptor = DependencyPropertyDescriptor.FromProperty(Canvas.TopProperty, Me.GetType)
        If attach Then
            leftDescriptor.AddValueChanged(Me, AddressOf OnCanvasPositionChanged)
            topDescriptor.AddValueChanged(Me, AddressOf OnCanvasPositionChanged)
        Else
            leftDescriptor.RemoveValueChanged(Me, AddressOf OnCanvasPositionChanged)
            topDescriptor.RemoveValueChanged(Me, AddressOf OnCanvasPositionChanged)
        End If
        _PositionHandlersAttached = attach
    End Sub

    Protected Overrides Sub OnVisualParentChanged(oldParent As DependencyObject)
        MyBase.OnVisualParentChanged(oldParent)
        ' Handlers exist only while the element has a visual parent; removing them on detach means
        ' the descriptor registration no longer references this element.
        SetPositionHandlers(VisualTreeHelper.GetParent(Me) IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Every layout on the page receives the page's mouse moves, but only the selected one acts on
    ''' them. It keeps acting after the pointer leaves its bounds, because the drag state lasts
    ''' until release.
    ''' </summary>
    Public Sub OnMouseMove(sender As Object, e As MouseEventArgs) Handles _EtiquettePage.MouseMove
        If Not Selected Then Exit Sub

        ' Position is relative to this element, which itself moves during left/top resizes and
        ' moves, so the deltas below are steps since the last event.
        Dim pos = e.GetPosition(Me)
        Dim inside = (pos.X >= 0) And (pos.X <= Me.ActualWidth) And (pos.Y >= 0) And (pos.Y <= Me.ActualHeight)
        ' Edge zones are 8 units wide inside the bounds; on an element 16 units or less across,
        ' both opposite flags can be true.
        Dim isLeft = (pos.X <= 8) And (pos.X >= 0)
        Dim isRight = ((Me.ActualWidth - pos.X <= 8) And (pos.X <= Me.ActualWidth))
        Dim isTop = (pos.Y <= 8) And (pos.Y >= 0)
        Dim isBottom = ((Me.ActualHeight - pos.Y <= 8) And (pos.Y <= Me.ActualHeight))

        ' Keyed by (isLeft, isRight, isTop, isBottom); the middle area with no edge, and the case
        ' with all four, show the move cursor.
        Dim cursorMap = New Dictionary(Of Tuple(Of Boolean, Boolean, Boolean, Boolean), Cursor) From {
            {Tuple.Create(False, False, False, False), Cursors.SizeAll},
            {Tuple.Create(False, False, False, True), Cursors.SizeNS},
            {Tuple.Create(False, False, True, False), Cursors.SizeNS},
            {Tuple.Create(False, False, True, True), Cursors.SizeNS},
            {Tuple.Create(False, True, False, False), Cursors.SizeWE},
            {Tuple.Create(False, True, False, True), Cursors.SizeNWSE},
            {Tuple.Create(False, True, True, False), Cursors.SizeNESW},
            {Tuple.Create(False, True, True, True), Cursors.SizeWE},
            {Tuple.Create(True, False, False, False), Cursors.SizeWE},
            {Tuple.Create(True, False, False, True), Cursors.SizeNESW},
            {Tuple.Create(True, False, True, False), Cursors.SizeNWSE},
            {Tuple.Create(True, False, True, True), Cursors.SizeWE},
            {Tuple.Create(True, True, False, False), Cursors.SizeWE},
            {Tuple.Create(True, True, False, True), Cursors.SizeNS},
            {Tuple.Create(True, True, True, False), Cursors.SizeNS},
            {Tuple.Create(True, True, True, True), Cursors.SizeAll}}


        ' A press only starts an action when it is inside and none is running; the recorded edges
        ' and start values stay fixed until the button is released.
        If e.LeftButton = MouseButtonState.Pressed And inside And Not doingAction Then
            doingAction = True
            ' When both opposite edges are hit, right and bottom win; Move is chosen only when no
            ' edge is hit at all.
            act.Left = isLeft And Not isRight
            act.Right = isRight
            act.Top = isTop And Not isBottom
            act.Bottom = isBottom
            act.Move = Not (isLeft Or isRight Or isTop Or isBottom)
            act.StartPos = pos
            act.StartCanvasPos = New Point(X, Y)
            act.StartSize = New Size(Me.ActualWidth, Me.ActualHeight)
        ElseIf e.LeftButton = MouseButtonState.Released Then
            doingAction = False
        End If

        If doingAction Then
            If act.Right Then
                ' For the right edge X is unchanged, so pos.X is an absolute offset: start width
                ' 100 grabbed at 98 with the pointer now at 120 gives 122. Width never drops below
                ' 1.
                Me.Width = Math.Max(act.StartSize.Width - act.StartPos.X + pos.X, 1)
            ElseIf act.Left Then
                ' The step pos.X - StartPos.X is added to X, capped so the fixed right edge
                ' (StartCanvasPos.X + StartSize.Width) stays at least 1 unit away. Start X 50,
                ' width 100, grabbed at 3, pointer at -7: X becomes 40 and width 110.
                X = Math.Min(pos.X - act.StartPos.X + X, act.StartCanvasPos.X + act.StartSize.Width - 1)
                Me.Width = Math.Max(act.StartSize.Width + act.StartCanvasPos.X - X, 1)
            End If

            If act.Bottom Then
                Me.Height = Math.Max(act.StartSize.Height - act.StartPos.Y + pos.Y, 1)
            ElseIf act.Top Then
                Y = Math.Min(pos.Y - act.StartPos.Y + Y, act.StartCanvasPos.Y + act.StartSize.Height - 1)
                Me.Height = Math.Max(act.StartSize.Height + act.StartCanvasPos.Y - Y, 1)
            End If

            If act.Move Then
                ' Uses the same step-wise delta as the left edge, so the grabbed point stays under
                ' the pointer.
                X = pos.X - act.StartPos.X + X
                Y = pos.Y - act.StartPos.Y + Y
            End If
        End If

        ' The page-wide cursor shows an edge cursor only while hovering with no action running;
        ' during a drag or outside the bounds it resets to the arrow.
        If inside And Not doingAction Then
            Me.EtiquettePage.Cursor = cursorMap(Tuple.Create(isLeft, isRight, isTop, isBottom))
        Else
            Me.EtiquettePage.Cursor = Cursors.Arrow
        End If
    End Sub

    ''' <summary>
    ''' Drag state captured at the press: which edges move, the press point inside the element, and
    ''' the element's canvas position and size at that moment.
    ''' </summary>
    Private Structure Action
        Public Property Left As Boolean
        Public Property Right As Boolean
        Public Property Top As Boolean
        Public Property Bottom As Boolean
        Public Property Move As Boolean
        Public Property StartPos As Point
        Public Property StartCanvasPos As Point
        Public Property StartSize As Size
    End Structure
    Private doingAction As Boolean = False
    Private act As Action

    Friend Const XmlName As String = "layout"
    Public Function ToXml() As XElement
        ' Requires a child component; height and width come from Width/Height, so they are the set
        ' sizes, not the rendered ActualWidth/ActualHeight.
        Return <<%= XmlName %> height=<%= Serialization.Serialization.Serialize(Me.Height) %>
                                   width=<%= Serialization.Serialization.Serialize(Me.Width) %>
                                   X=<%= Serialization.Serialization.Serialize(X) %>
                                   Y=<%= Serialization.Serialization.Serialize(Y) %>
                                   rotation=<%= Me.Rotation %>>
                   <%= Me.ChildEtiquetteComponent.ToXml %>
               </>
    End Function

    Public Shared Function FromXml(element As XElement) As EtiquetteComponentLayout
        Dim layout = New EtiquetteComponentLayout
        ' The properties are passed ByRef, which Visual Basic writes back into the property after
        ' the call.
        Brivorio.Util.Util.TryGetAttributeValue(element, "X", layout.X, False)
        Brivorio.Util.Util.TryGetAttributeValue(element, "Y", layout.Y, False)
        Brivorio.Util.Util.TryGetAttributeValue(element, "height", layout.Height, False)
        Brivorio.Util.Util.TryGetAttributeValue(element, "width", layout.Width, False)
        Brivorio.Util.Util.TryGetAttributeValue(element, "rotation", layout.Rotation, False)
        ' Rotation is read before the child exists; assigning the child afterwards applies it
        ' through the Child setter. The first child element is taken as the component, and First
        ' throws when there is none.
        layout.ChildEtiquetteComponent = EtiquetteComponent.FromXml(element.Elements.First)
        Return layout
    End Function
End Class
End Namespace
