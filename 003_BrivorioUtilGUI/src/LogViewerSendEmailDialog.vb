''' <summary>
''' Exposes the recipient and comment text boxes as string properties, and passes the form to the
''' OkCancel control's Dialog property so its buttons can close it.
''' </summary>
Public Class LogViewerSendEmailDialog
    Public Property Recipient As String
        Get
            Return RecipientTextBox.Text
        End Get
        Set(value As String)
            RecipientTextBox.Text = value
        End Set
    End Property

    Public Property Comment As String
        Get
            Return CommentTextBox.Text
        End Get
        Set(value As String)
            CommentTextBox.Text = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        OkCancel.Dialog = Me
    End Sub
End Class
