' Collapsible group-box panel that serves as the base for editors. The assigned GroupBox's top
' strip acts as a toggle. The mouse handlers use the click's Y position to decide whether a point
' is in that 20-pixel header. The Collapsed property does the real work of hiding the children and
' shrinking the control. GroupBox must be assigned before the user interacts with the panel or
' Collapsed is changed.
Namespace Etiquette
    Public Class Editor
        Inherits UserControl

        Private WithEvents _GroupBox As GroupBox
        Public Property GroupBox As GroupBox
            Get
                Return _GroupBox
            End Get
            Set(value As GroupBox)
                _GroupBox = value
            End Set
        End Property

        Public Sub New()
            Me.Width = 300
        End Sub

        ''' <summary>
        ''' While expanded, only the top 20 pixels show the hand cursor; while collapsed, the hand
        ''' cursor set by the Collapsed setter stays.
        ''' </summary>
        Private Sub ShowHand(sender As Object, e As MouseEventArgs) Handles _GroupBox.MouseMove
            If Not Me.Collapsed Then
                Me.GroupBox.Cursor = If(e.Y > 20, Cursors.Default, Cursors.Hand)
            End If
        End Sub

        Private SaveHeight As Integer = 0

        Private Sub ToggleCollapse(sender As Object, e As MouseEventArgs) Handles _GroupBox.MouseClick
            ' A click toggles when the box is collapsed (anywhere) or when it falls in the
            ' 20-pixel header; a click lower in an expanded box, such as Y = 50, is ignored.
            If Not (Not Me.Collapsed And e.Y > 20) Then
                Me.Collapsed = Not Me.Collapsed
            End If
        End Sub

        Private _Collapsed As Boolean = False
        Public Property Collapsed As Boolean
            Get
                Return _Collapsed
            End Get
            Set(value As Boolean)
                If value <> Me.Collapsed Then
                    _Collapsed = value
                    If Me.Collapsed Then
                        Me.GroupBox.Cursor = Cursors.Hand
                        EnumerableUtil.ForEach(Me.GroupBox.Controls.Cast(Of Control)(), Sub(c) c.Visible = False)
                        ' Saving the height before shrinking lets expanding restore it exactly;
                        ' because the setter acts only on a real change and starts expanded, a
                        ' collapse always runs before the matching expand.
                        SaveHeight = Me.Height
                        Me.Height = 30
                    Else
                        Me.Height = SaveHeight
                        Me.GroupBox.Cursor = Cursors.Default
                        EnumerableUtil.ForEach(Me.GroupBox.Controls.Cast(Of Control)(), Sub(c) c.Visible = True)
                    End If
                End If
            End Set
        End Property

    End Class
End Namespace
