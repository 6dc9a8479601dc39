''' <summary>
''' Dialog for typing a number on a keypad, by touch or keyboard. Enter validates through
''' ValidateInput, whose result, if any, closes the dialog.
''' </summary>
Public Class NumericInputDialog
    Inherits Form

    Protected WithEvents MessageLabel As New Label With {.Location = New Point(12, 9), .Size = New Size(276, 36), .TextAlign = ContentAlignment.MiddleLeft}
    Protected WithEvents InputTextBox As New TextBox With {.Location = New Point(12, 48), .Size = New Size(276, 40), .TextAlign = HorizontalAlignment.Right}
    Protected WithEvents ButtonPoint As New Button With {.Text = "."}
    Protected WithEvents ButtonNegate As New Button With {.Text = "±"}
    Protected WithEvents ButtonBackspace As New Button With {.Image = My.Resources.BackspaceImage}
    Protected WithEvents ButtonEnter As New Button With {.Image = My.Resources.EnterImage, .Text = "Entrer", .TextImageRelation = TextImageRelation.ImageBeforeText}

    Public Sub New(message As String, title As String)
        ' The text box and every key share this 18-point font.
        Dim keyFont As New Font("Microsoft Sans Serif", 18.0!)
        Text = title
        MessageLabel.Text = message
        InputTextBox.Font = keyFont
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(300, 360)
        Controls.AddRange({MessageLabel, InputTextBox})

        ' Keypad rows: 7 8 9 / 4 5 6 / 1 2 3 / point 0 backspace / sign Enter.
        Dim keys = {"7", "8", "9", "4", "5", "6", "1", "2", "3"}
        ' Keys go in reading order into a 3-column grid. For example, i = 4 ("5") gives column 4
        ' mod 3 = 1 and row 4 \ 3 = 1. That places it at (12 + 94, 98 + 52) = (106, 150).
        For i = 0 To keys.Length - 1
            Dim digit = keys(i)
            Dim b As New Button With {.Text = digit}
            ' digit is declared inside the loop, so each lambda captures its own key's text and
            ' not the last one.
            AddHandler b.Click, Sub() AppendInput(digit)
            PlaceKey(b, i Mod 3, i \ 3, keyFont)
        Next
        Dim zero As New Button With {.Text = "0"}
        AddHandler zero.Click, Sub() AppendInput("0")
        ' The bottom keypad row is point, 0, backspace. The 0 key sits at column 1, row 3, at
        ' (106, 254).
        PlaceKey(zero, 1, 3, keyFont)
        PlaceKey(ButtonPoint, 0, 3, keyFont)
        PlaceKey(ButtonBackspace, 2, 3, keyFont)
        PlaceKey(ButtonNegate, 0, 4, keyFont)
        ' Enter takes column 1 of the last row, at (106, 306). The sign key is to its left.
        PlaceKey(ButtonEnter, 1, 4, keyFont)
        ' 182 = 94 + 88, so Enter spans columns 1 and 2 and ends at x = 288. That matches the
        ' right edge of column 2 and leaves the same 12 px margin in the 300 px client width.
        ButtonEnter.Width = 182
        ' Pressing the Enter key anywhere in the form clicks ButtonEnter, so keyboard users go
        ' through ValidateInput too.
        AcceptButton = ButtonEnter
        ' Both optional keys start shown. A caller hides them after construction, which also
        ' blocks typing "." or "-" in the KeyPress filter.
        PointEnabled = True
        NegateEnabled = True
    End Sub

    Private Sub PlaceKey(button As Button, column As Integer, row As Integer, font As Font)
        button.Font = font
        ' Each cell is 88×46 with a 6 px gap, which gives a 94 px column pitch and a 52 px row
        ' pitch. The grid starts at y = 98, just under the text box, which ends at 88.
        button.Location = New Point(12 + column * 94, 98 + row * 52)
        button.Size = New Size(88, 46)
        Controls.Add(button)
    End Sub

    Public Property PointEnabled As Boolean
        Get
            Return ButtonPoint.Enabled
        End Get
        Set(value As Boolean)
            ' The key is hidden as well as disabled. The getter reads only Enabled.
            ButtonPoint.Enabled = value
            ButtonPoint.Visible = value
        End Set
    End Property

    Public Property NegateEnabled As Boolean
        Get
            Return ButtonNegate.Enabled
        End Get
        Set(value As Boolean)
            ButtonNegate.Enabled = value
            ButtonNegate.Visible = value
        End Set
    End Property

    ''' <summary>Masks the typed digits, as for a code.</summary>
    Public Property HideInput As Boolean
        Get
            Return InputTextBox.UseSystemPasswordChar
        End Get
        Set(value As Boolean)
            InputTextBox.UseSystemPasswordChar = value
        End Set
    End Property

    Public Property Input As String
        Get
            Return InputTextBox.Text
        End Get
        Set(value As String)
            InputTextBox.Text = value
        End Set
    End Property

    Public Sub ClearInput()
        InputTextBox.Clear()
        ' Focus returns to the text box so keyboard typing can go on after the field is cleared.
        InputTextBox.Focus()
    End Sub

    Private Sub AppendInput(text As String)
        ' AppendText always writes at the end, wherever the caret is. Focus is then returned from
        ' the clicked key to the text box.
        InputTextBox.AppendText(text)
        InputTextBox.Focus()
    End Sub

    Private Sub ButtonPoint_Click() Handles ButtonPoint.Click
        ' Allows at most one point in the input.
        If Not Input.Contains(".") Then AppendInput(".")
    End Sub

    Private Sub ButtonNegate_Click() Handles ButtonNegate.Click
        ' Toggles the sign, so "12" becomes "-12" and then "12" again. An empty input becomes "-".
        Input = If(Input.StartsWith("-"), Input.Substring(1), "-" & Input)
    End Sub

    Private Sub ButtonBackspace_Click() Handles ButtonBackspace.Click
        ' Removes the last character. On an empty input it does nothing.
        If Input.Length > 0 Then Input = Input.Substring(0, Input.Length - 1)
    End Sub

    ''' <summary>Only the characters of the keypad can be typed.</summary>
    Private Sub InputTextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles InputTextBox.KeyPress
        ' Setting Handled to True drops the key. Digits and control keys such as Backspace always
        ' pass. "." passes only when the point key is on and there is no point yet. "-" passes
        ' only at caret position 0, when the sign key is on and the input is not already negative.
        e.Handled = Not (Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) OrElse
                         (e.KeyChar = "."c AndAlso PointEnabled AndAlso Not Input.Contains(".")) OrElse
                         (e.KeyChar = "-"c AndAlso NegateEnabled AndAlso InputTextBox.SelectionStart = 0 AndAlso Not Input.StartsWith("-")))
    End Sub

    Private Sub ButtonEnter_Click() Handles ButtonEnter.Click
        Dim result = ValidateInput()
        ' Assigning DialogResult closes a modal dialog. Nothing leaves it open for more input.
        If result.HasValue Then DialogResult = result.Value
    End Sub

    ''' <summary>
    ''' The dialog result Enter gives, or Nothing to stay open. By default a number closes it with OK.
    ''' </summary>
    Protected Overridable Function ValidateInput() As DialogResult?
        ' Empty input is not numeric, so by default Enter does nothing until a number is typed.
        If IsNumeric(Input) Then Return DialogResult.OK
        Return Nothing
    End Function
End Class
