''' <summary>
''' Popup window that a caller places by setting Location, since StartPosition is manual. It hides
''' itself once it loses activation, so clicking elsewhere dismisses it, and its window class gets
''' the drop-shadow style.
''' </summary>
Public Class ComboBoxDropDownForm
    Inherits Form

#Region "Constructor"

    Sub New()
        Me.ControlBox = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual


        AddHandler Deactivate, Sub(sender As Object, e As EventArgs) Me.Hide()
    End Sub

#End Region

    ' http://stackoverflow.com/questions/33790290/close-form-on-focus-lost
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Const CS_DROPSHADOW = &H20000
            Dim baseParams As CreateParams = MyBase.CreateParams
            baseParams.ClassStyle = baseParams.ClassStyle Or CS_DROPSHADOW
            Return baseParams
        End Get
    End Property

End Class
