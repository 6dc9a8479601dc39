Imports System.Drawing.Drawing2D

Public Class ComboBoxButton
    Inherits Button

#Region "Events and stored properties"

    Event SelectedItemChanged(sender As ComboBoxButton)

    Private _SelectedItem As Object = Nothing

    Private SettingText As New Refreshing

    ''' <summary>
    ''' One drop-down form exists per button. It is hidden, never closed, so it is reused on every
    ''' click.
    ''' </summary>
    Private _DropDownForm As New ComboBoxDropDownForm

    WithEvents _DropDown As ComboBoxDropDown

    Private SettingFromDropDown As New Refreshing

#End Region

#Region "Public properties"

    ' Define new properties for this control.

    Property SelectedItem As Object
        Get
            Return Me._SelectedItem
        End Get
        Set(value As Object)
            ' This is reference identity, so an equal but distinct object still counts as a change
            ' and raises the event.
            Dim selectionChanged As Boolean = (value IsNot Me.SelectedItem)
            Me._SelectedItem = value

            ' Set the text to the selected item.
            Using Me.SettingText.Set()
                Me.Text = If(Me.SelectedItem?.ToString(), String.Empty)
            End Using

            If selectionChanged Then
                RaiseEvent SelectedItemChanged(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text is written only inside SettingText.Set(), so it always mirrors SelectedItem.
    ''' Assignments from elsewhere, including the designer, are ignored.
    ''' </summary>
    Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            If Me.SettingText Then
                MyBase.Text = value
            End If
        End Set
    End Property

    Protected ReadOnly Property DropDownForm As ComboBoxDropDownForm
        Get
            Return Me._DropDownForm
        End Get
    End Property

    Property DropDown As ComboBoxDropDown
        Get
            Return Me._DropDown
        End Get
        Set(value As ComboBoxDropDown)
            Me._DropDown = value

            ' Set the parent of the drop down.
            Me.DropDownForm.Controls.Clear()
            If NullableUtil.IsNotNull(Me.DropDown) Then
                Me.DropDownForm.Controls.Add(Me.DropDown)
                Me.DropDownForm.ClientSize = Me.DropDown.Size

                ' Set the drop down to have the correct selected item.
                Me.SetDropDownSelectedItem()
            End If
        End Set
    End Property

#End Region

#Region "Constructor"

    Sub New()
        Me.Height = 26
        Me.TextAlign = ContentAlignment.MiddleLeft
        ' This clears Text through the guarded setter. No event fires, since the item is already
        ' Nothing.
        Me.SelectedItem = Nothing

        ' A non-selectable button does not take focus when clicked.
        Me.SetStyle(ControlStyles.Selectable, False)

        ' Color the drop down.
        Me.UseVisualStyleBackColor = True
    End Sub

#End Region

#Region "Control methods and logic"

    Private Sub PaintTriangle(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' The fixed Y values assume the 26 px height. For a width of 100, the base spans 84..93 at
        ' y = 11 and the tip sits at (88.5, 15.5).
        Dim bottomRight As New PointF(CSng(Me.Width - 11.5), 15.5!)
        Dim topLeft As PointF = New PointF(CSng(bottomRight.X - 4.5!), 11.0!)
        Dim topRight As PointF = New PointF(CSng(bottomRight.X + 4.5!), 11.0!)

        e.Graphics.FillPolygon(Brushes.Black, {topLeft, topRight, bottomRight})
    End Sub

    Private Sub SetDropDownSelectedItem() Handles Me.SelectedItemChanged
        ' The guard stops a value that came from the drop-down from being written straight back
        ' into it.
        If (Me.DropDown IsNot Nothing) AndAlso (Not Me.SettingFromDropDown) Then
            Me.DropDown.SelectedItem = Me.SelectedItem
        End If
    End Sub

    Private Sub SetSelectedItemFromDropDown() Handles _DropDown.SelectedItemChanged
        Using Me.SettingFromDropDown.Set()
            Me.SelectedItem = Me.DropDown.SelectedItem
        End Using
    End Sub

    Private Sub ComboBoxButton_Click(sender As Object, e As EventArgs) Handles Me.Click
        ' Nothing here is Point.Empty, so this gives the button's top-left in screen coordinates.
        Dim topLeft As Point = Me.PointToScreen(Nothing)

        Dim dropDownLocation As Point = Nothing

        ' Attempt to put the form at the bottom right, and flip it up if necessary.
        dropDownLocation.X = topLeft.X + Me.Size.Width - Me.DropDownForm.Width
        ' The right edges are aligned. A button at screen (500, 300), 120x26, with a 200-wide form
        ' gives (420, 326).
        dropDownLocation.Y = topLeft.Y + Me.Size.Height

        Dim currentScreen As Screen = Screen.FromControl(Me)

        ' If it doesn't fit below, put it above.
        ' Note: This is a little touchy since different screens can have different DPI in Windows.
        If dropDownLocation.Y + Me.DropDownForm.Size.Height > currentScreen.Bounds.Bottom Then
            ' When flipped, the form's bottom edge meets the button's top edge.
            dropDownLocation.Y = topLeft.Y - Me.DropDownForm.Size.Height
        End If

        ' Align it with the left edge if it doesn't fit to the left.
        If dropDownLocation.X < 0 Then dropDownLocation.X = topLeft.X

        ' Show the drop down at the computed location.
        Me.DropDownForm.Location = dropDownLocation
        ' Show is non-modal. The form closes itself by hiding on Deactivate or after
        ' SelectionMade.
        Me.DropDownForm.Show()
    End Sub

    Private Sub _DropDown_SelectionMade(sender As ComboBoxDropDown) Handles _DropDown.SelectionMade
        Me.DropDownForm.Hide()
    End Sub

#End Region


End Class
