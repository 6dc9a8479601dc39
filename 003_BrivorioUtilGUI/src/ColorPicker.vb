Public Class ColorPicker

#Region "Events and stored properties"

    ' Declare the change event.

    Event ColorChanged(sender As ColorPicker)

    ' Private properties
    Private _InitialColor As Color
    Private _Color As Color
    Private _OpacityFont As Font

#End Region

#Region "Public properties"

    'Declare UI properties.

    Property InitialColor As Color
        Get
            Return _InitialColor
        End Get
        Set(value As Color)
            _InitialColor = value
            ' Assigning InitialColor also replaces the current Color, so it acts as a reset and
            ' can raise ColorChanged.
            Me.Color = Me.InitialColor
        End Set
    End Property

    Property Color As Color
        Get
            Return _Color
        End Get
        Set(value As Color)
            ' Fire the change event if the Color actually changed.
            Dim change As Boolean = (Me.Color <> value)
            _Color = value
            ' The comparison runs before _Color is overwritten, so an unchanged color raises no
            ' event and skips the UI refresh.
            If change Then
                RaiseEvent ColorChanged(Me)
            End If
        End Set
    End Property

    Property Opacity As Boolean
        Get
            Return Me.OpacityNum.Visible
        End Get
        Set(value As Boolean)
            Me.OpacityNum.Visible = value
        End Set
    End Property

#End Region

#Region "Constructors"

    Sub New()
        Me.New(Color.Transparent)
    End Sub

    Sub New(initialColor As Color)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.InitialColor = initialColor
    End Sub

#End Region

#Region "UI logic"

    ' Color setting logic

    Private Sub Me_ColorChanged() Handles Me.ColorChanged
        ' Set the UI elements.
        Me.ColorButton.BackColor = Me.Color

        ' Set the color of the button's text to keep it readable.
        Dim textColor As Color
        If ColorUtil.IsLight(ColorUtil.Over(Me.Color, SystemColors.Control)) Then
            textColor = Color.Black
        Else
            textColor = Color.White
        End If

        Me.ColorButton.ForeColor = textColor

        ' This re-enters OpacityNum_ValueChanged, which rebuilds Color from this alpha. The loop
        ' ends because NumericUpDown raises ValueChanged only when its value differs.
        Me.OpacityNum.Value = Me.Color.A / 255

        ' Set the text to the name, if it exists, else set it to the RGB-Alpha triple.
        Dim colorName = ColorUtil.GetName(If(ColorUtil.IsTransparent(Me.Color), Me.Color, ColorUtil.Opaque(Me.Color)))
        Me.ColorButton.Text = If(colorName, ColorTranslator.ToHtml(Me.Color))
    End Sub

    ' Control sizing logic

    Private Sub MyBase_SizeChanged() Handles Me.Load, Me.SizeChanged, OpacityNum.VisibleChanged
        ' Scale itself to preserve the proper aspect ratio.

        Me.SuspendLayout()

        ' Set the reset button.
        Me.ResetButton.Height = Me.Height - 6
        Me.ResetButton.Width = Me.ResetButton.Height
        ' At 145x25 the button is 19x19 at x = 145 - 19 - 6 = 120.
        Me.ResetButton.Location = New Point(Me.Width - Me.ResetButton.Width - 6, 3)

        ' Set the color button.
        Me.ColorButton.Height = Me.ResetButton.Height

        If Me.Opacity Then
            ' The font height is derived from the reset button. At the default 145x25 size the
            ' button is 19 high, giving (19 - 7.3) / 1.15 ≈ 10.2 px.
            Dim fontSize As Double = (Me.ResetButton.Height - 7.3) / 1.15

            ' Set the opacity numeric up/down.
            If fontSize > 0 Then
                Dim oldFont As Font = _OpacityFont
                _OpacityFont = New Font(Me.OpacityNum.Font.FontFamily, fontSize, FontStyle.Regular, GraphicsUnit.Pixel)
                Me.OpacityNum.Font = _OpacityFont
                If oldFont IsNot Nothing Then oldFont.Dispose()
            End If
            ' The font is set first because the up/down's height follows its font, and the width
            ' is derived from that height.
            Me.OpacityNum.Width = Me.OpacityNum.Height * 2
            Me.OpacityNum.Location = New Point(Me.ResetButton.Location.X - Me.OpacityNum.Width - 3, 3)

            Me.ColorButton.Width = Me.OpacityNum.Location.X - 6
        Else
            Me.ColorButton.Width = Me.ResetButton.Location.X - 6
        End If

        Me.ResumeLayout(True)
    End Sub

    ' Handle control events.

    Private Sub ColorButton_Click(sender As Object, e As EventArgs) Handles ColorButton.Click
        ' Pop up the color dialog to select a new color for the button.
        If Me.ColorDialog.ShowDialog() = DialogResult.OK Then
            Me.Color = Me.ColorDialog.Color
        End If
    End Sub

    Private Sub ResetButton_Click(sender As Object, e As EventArgs) Handles ResetButton.Click
        ' Reset the button to the initial color.
        Me.Color = Me.InitialColor
    End Sub

    Private Sub OpacityNum_ValueChanged(sender As Object, e As EventArgs) Handles OpacityNum.ValueChanged
        ' Value lies in 0..1, so alpha lies in 0..255. For example, 0.50 gives 127.5, which the
        ' Integer conversion rounds to 128.
        Me.Color = Color.FromArgb(255 * Me.OpacityNum.Value, Me.Color)
    End Sub

#End Region

End Class
