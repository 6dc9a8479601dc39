''' <summary>
''' Exception that keeps the text, MsgBox style and title so a catcher can call Show to display it
''' as a message box.
''' </summary>
Public Class MsgBoxException
    Inherits Exception

    Private body As String
    Private title As String
    Private style As MsgBoxStyle

    Public Sub New(body As String, Optional style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional title As String = Nothing)
        MyBase.New(body)
        Me.body = body
        Me.style = style
        Me.title = title
    End Sub

    Public Sub Show()
        MsgBox(body, style, title)
    End Sub
End Class
