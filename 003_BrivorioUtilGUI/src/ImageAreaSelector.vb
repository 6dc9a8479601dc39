' WPF user control that shows an image at its natural size on a canvas and lets the user drag out
' a rectangle over it. The three mouse handlers share start and selectionBorder, and run in the
' order down, move, up. A completed drag turns Selecting off and raises SelectionMade with the
' area converted to pixels.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Public Class ImageAreaSelector
    Inherits Controls.UserControl

    Event SelectionMade(sender As ImageAreaSelector, selection As System.Drawing.Rectangle)

    Public Property BorderColor As Color = Colors.Blue
    Public ReadOnly Property BackgroundColor As Color
        Get
            ' Alpha 26 of 255 gives about a 10% tint of the border color, e.g. Blue becomes
            ' ARGB(26, 0, 0, 255).
            Return Color.FromArgb(26, Me.BorderColor.R, Me.BorderColor.G, Me.BorderColor.B)
        End Get
    End Property

    Private ReadOnly Canvas As Controls.Canvas = New Controls.Canvas
    Private ReadOnly _Image As Controls.Image = New Controls.Image

    Public WriteOnly Property Image As System.Drawing.Image
        Set(ByVal value As System.Drawing.Image)
            Me._Image.Source = WPFUtil.ToSource(value)
            ' Sizing the canvas to the unstretched source keeps mouse positions on the canvas
            ' equal to image coordinates.
            Me.Canvas.Width = Me._Image.Source.Width
            Me.Canvas.Height = Me._Image.Source.Height
        End Set
    End Property

    Sub New()
        Me._Image.Stretch = Stretch.None
        Me.Canvas.Children.Add(Me._Image)
        AddChild(Me.Canvas)
    End Sub

    Private _Selecting As Boolean = False

    Public Property Selecting As Boolean
        Get
            Return Me._Selecting
        End Get
        Set(value As Boolean)
            Me._Selecting = value
            ' The cross cursor shows the user that a drag will make a selection.
            Me.Cursor = If(Me.Selecting, Cursors.Cross, Cursors.Arrow)
        End Set
    End Property

    Private start As Point
    Private selectionBorder As Border

    Private Sub OnMouseDown(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseDown
        ' Requiring no existing border stops a second rectangle from starting while one is still
        ' being dragged.
        If Me.Selecting AndAlso (e.ChangedButton = MouseButton.Left) AndAlso (Me.selectionBorder Is Nothing) Then
            ' Get the starting point for the rectangle.
            Me.start = e.GetPosition(Me.Canvas)

            Me.selectionBorder = New Border() With {
                .BorderBrush = New SolidColorBrush(Me.BorderColor),
                .Background = New SolidColorBrush(Me.BackgroundColor)
                }
            Me.Canvas.Children.Add(Me.selectionBorder)
        End If
    End Sub

    Private Sub OnMouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If (Me.selectionBorder IsNot Nothing) Then
            ' The border gets a thickness only on the first move, which also marks that the mouse
            ' actually moved.
            Me.selectionBorder.BorderThickness = New Thickness(1)
            Dim pos As Point = e.GetPosition(Me.Canvas)
            ' Min and Abs let the drag go in any direction, e.g. start (50,40) and pos (20,60)
            ' give left 20, top 40, width 30, height 20.
            Canvas.SetLeft(Me.selectionBorder, Math.Min(Me.start.X, pos.X))
            Canvas.SetTop(Me.selectionBorder, Math.Min(Me.start.Y, pos.Y))
            Me.selectionBorder.Width = Math.Abs((pos - Me.start).X)
            Me.selectionBorder.Height = Math.Abs((pos - Me.start).Y)
        End If
    End Sub

    Private Sub OnMouseUp(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseUp
        If (Me.selectionBorder IsNot Nothing) AndAlso (e.ChangedButton = MouseButton.Left) Then
            ' If we sized it, the area is selected.
            If Me.selectionBorder.BorderThickness <> Nothing Then
                Me.Selecting = False

                ' Get the border bounds.
                Dim selection As New System.Drawing.RectangleF
                selection.X = Canvas.GetLeft(Me.selectionBorder)
                selection.Y = Canvas.GetTop(Me.selectionBorder)
                selection.Width = CSng(Me.selectionBorder.Width)
                selection.Height = CSng(Me.selectionBorder.Height)

                ' Convert the selection to integers and raise the event.
                RaiseEvent SelectionMade(Me, selection.Scale(WPFUtil.DIPToPixels).Round)
            End If

            ' The rectangle is removed after any left release, whether or not an event was raised,
            ' so a new drag can begin.
            Me.Canvas.Children.Remove(Me.selectionBorder)
            Me.selectionBorder = Nothing
        End If
    End Sub

End Class
