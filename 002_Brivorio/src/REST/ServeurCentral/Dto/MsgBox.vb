' Carries a message box's text, style and title. Show displays it with Interaction.MsgBox and
' returns the user's choice.
Namespace REST.ServeurCentral.Dto
Public Class MsgBox

    Public Property Message As String
    Public Property Style As MsgBoxStyle
    Public Property Title As String

    Public Sub New()
    End Sub
    Public Sub New(message As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional title As String = Nothing)
        Me.Message = message
        Me.Style = style
        Me.Title = title
    End Sub

    Public Function Show() As MsgBoxResult
        Return Interaction.MsgBox(Message, Style, Title)
    End Function
End Class
End Namespace
