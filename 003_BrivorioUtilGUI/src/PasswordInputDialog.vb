''' <summary>
''' Modal dialog that asks for a password and exposes it as plain text or as a ChecksumUtil hash;
''' the OK and Cancel buttons only set DialogResult.
''' </summary>
Public Class PasswordInputDialog

    Public ReadOnly Property Password As String
        Get
            Return PasswordTextBox.Text
        End Get
    End Property

    ''' <summary>
    ''' The hash is recomputed from the current text on every read.
    ''' </summary>
    Public Overridable ReadOnly Property PasswordHash As Byte()
        Get
            Return ChecksumUtil.GetPasswordHash(Password)
        End Get
    End Property

    Public Sub New(Optional message As String = Nothing)
        InitializeComponent()
        Util.SetApplicationIcon(Me)
        ' Passing no message keeps the label text set in the designer.
        If message IsNot Nothing Then
            MessageLabel.Text = message
        End If
    End Sub

    Protected Overridable Sub OkButton_Click() Handles OkButton.Click
        DialogResult = DialogResult.OK
    End Sub

    Protected Overridable Sub CancelButton_Click() Handles CancelButton.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
