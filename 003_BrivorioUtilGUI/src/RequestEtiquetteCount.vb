' Asks how many labels to print for a named item and returns the count through Value once the user
' presses OK.
Imports System.Windows.Forms

Public Class RequestEtiquetteCount

    Public Property Value As Integer
        Get
            Return CountNum.Value
        End Get
        Set(value As Integer)
            ' Negative values are clamped to zero before they reach the numeric control.
            CountNum.Value = Math.Max(value, 0)
        End Set
    End Property

    Public WriteOnly Property ForMessage As String
        Set(value As String)
            MessageLabel.Text = String.Format("Entrez le nombre d'étiquettes pour '{0}':", value)
            Me.Width = MessageLabel.Width + 100
        End Set
    End Property

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
