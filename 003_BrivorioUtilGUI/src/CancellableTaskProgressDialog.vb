Imports System.Threading

''' <summary>
''' The Annuler button only signals Token and closes the dialog through its Cancel result. The task
''' must watch Token itself to stop.
''' </summary>
Public Class CancellableTaskProgressDialog

    Public ReadOnly Property Source As CancellationTokenSource = New CancellationTokenSource()

    Public ReadOnly Property Token As CancellationToken
        Get
            Return Source.Token
        End Get
    End Property

    Protected Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Charge un nouveau Task
    ''' </summary>
    ''' <param name="taskSupplier">Retourne un nouveau Task.</param>
    Public Sub New(taskSupplier As Func(Of Task))
        MyBase.New(taskSupplier)
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Charge un Task
    ''' </summary>
    ''' <param name="task">Task en progression.</param>
    Public Sub New(task As Task)
        MyBase.New(task)
        InitializeComponent()
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Source.Cancel()
    End Sub
End Class
