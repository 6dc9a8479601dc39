''' <summary>
''' A small "?" mark that opens its help page when Clickable is set and it is clicked.
''' </summary>
Public Class Helper
    Inherits Label

    Public Property Clickable As Boolean
    Public Property URL As String

    Public Sub New()
        Text = "?"
        TextAlign = ContentAlignment.MiddleCenter
        Font = New Font(Font, FontStyle.Bold)
        ForeColor = Color.RoyalBlue
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        MyBase.OnClick(e)
        If Clickable AndAlso Not String.IsNullOrEmpty(URL) Then Process.Start(URL)
    End Sub
End Class
