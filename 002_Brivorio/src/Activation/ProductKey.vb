Namespace Activation
    ''' <summary>
    ''' A product key as the activation server hands it out.
    ''' </summary>
    Public Class ProductKey
        Private ReadOnly Key As String

        Public Sub New(key As String)
            Me.Key = key
        End Sub

        Public Overrides Function ToString() As String
            Return Key
        End Function
    End Class
End Namespace
