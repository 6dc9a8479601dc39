''' <summary>
''' Shows any control alone in a modal dialog sized to the control plus the margin on every side.
''' The control is anchored to all edges, so it grows with the dialog. ShowNew removes the control
''' before the dialog is disposed, so disposing the dialog does not dispose the control.
''' </summary>
Public Class WrapperDialog
    Inherits Form

    Private _Control As Control
    Public ReadOnly Property Control As Control
        Get
            Return _Control
        End Get
    End Property

    Public Sub New(ByVal control As Control, Optional ByVal margin As Integer = 0)
        Util.SetApplicationIcon(Me)

        ClientSize = control.Size
        ClientSize += New Size(2 * margin, 2 * margin)

        control.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        control.Location = New Point(margin, margin)
        Controls.Add(control)

        _Control = control
    End Sub

    Public Shared Sub ShowNew(ByVal control As Control, Optional ByVal margin As Integer = 0)
        Using Dialog As New WrapperDialog(control, margin)
            Dialog.ShowDialog()
            Dialog.Controls.Remove(control)
        End Using
    End Sub

End Class
