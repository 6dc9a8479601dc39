' Shows a modal progress window while a task runs and closes it when the task ends, keeping any
' fault in Error. The task is passed in, built by a supplier, or built by an overridden
' TaskFunction. It is created and started only when first needed. ShowDialogIfHasWork shows no
' window for a task that has already completed. Otherwise the Shown handler awaits the task and
' sets DialogResult, which closes the form.
Imports Brivorio.Extensions

Public Class TaskProgressDialog
    Private _Task As Task
    Public Property Task As Task
        Get
            Return _Task
        End Get
        Private Set(value As Task)
            _Task = value
        End Set
    End Property
    ''' <summary>
    ''' This may not be set in advance (but the supplier itself may)
    ''' </summary>
    Private Property TaskSupplier As Func(Of Task)

    Protected Sub New()
        MyBase.New()
        InitializeComponent()
        ' Subclasses provide the task by overriding TaskFunction. It runs only when the task is
        ' first needed, after the subclass is fully constructed.
        Me.TaskSupplier = AddressOf TaskFunction
    End Sub

    Sub New(taskSupplier As Func(Of Task))
        MyBase.New()
        InitializeComponent()
        Me.TaskSupplier = taskSupplier
    End Sub

    Sub New(task As Task)
        MyBase.New()
        InitializeComponent()
        Me.Task = task
    End Sub

    Public Function GetResult(Of T)() As T
        ' Blocks until the task ends, and throws if the task is not a Task(Of T).
        Return CType(Task, Task(Of T)).Result
    End Function

    Protected Overridable Function TaskFunction() As Task
        Throw New NotImplementedException
    End Function

    Private _Error As Exception = Nothing
    Public Property [Error] As Exception
        Get
            Return _Error
        End Get
        Private Set(value As Exception)
            _Error = value
        End Set
    End Property

    Private Sub StartTask()
        ' A second call finds the task already set and no longer Created, so it does nothing. This
        ' is why both ShowDialogIfHasWork and the Shown handler can call it.
        If Task Is Nothing Then Task = TaskSupplier.Invoke
        If Task.Status = TaskStatus.Created Then Task.Start()
    End Sub

    ''' <summary>
    ''' DO NOT CALL SHOWDIALOG DIRECTLY
    ''' </summary>
    Public Function ShowDialogIfHasWork() As DialogResult
        Try
            StartTask()
            If Task.IsCompleted Then
                ' Wait rethrows a fault wrapped in an AggregateException.
                Task.Wait() 'in case of error
                Me.DialogResult = DialogResult.OK
            Else
                Return ShowDialog()
            End If
        Catch e As AggregateException
            ' Only the first inner exception is kept.
            [Error] = e.InnerException
            DialogResult = DialogResult.Cancel
        End Try
        Return Me.DialogResult
    End Function

    Public Property Message As String
        Get
            Return MessageLabel.Text
        End Get
        Set(value As String)
            MessageLabel.Text = value
        End Set
    End Property

    Private _ProgressReporter As ProgressReporter = Nothing
    ''' <summary>
    ''' If you give this a non-nothing value, it will ignore the Message property except as an initial value.
    ''' </summary>
    Public Property ProgressReporter As ProgressReporter
        Get
            Return _ProgressReporter
        End Get
        Set(value As ProgressReporter)
            _ProgressReporter = value
            ' A reporter switches the bar to determinate mode; Nothing switches it back to
            ' marquee.
            If ProgressReporter IsNot Nothing Then
                ProgressBar.Style = ProgressBarStyle.Continuous
                AddHandler ProgressReporter.ProgressChanged, Sub() ReportProgress()
                AddHandler ProgressReporter.MessageChanged, Sub() SetMessage()
                ReportProgress()
                If ProgressReporter.Message IsNot Nothing Then Message = ProgressReporter.Message
            Else
                ProgressBar.Style = ProgressBarStyle.Marquee
            End If
        End Set
    End Property
    Private Sub ReportProgress()
        If InvokeRequired Then
            ' Invoke runs the update on the UI thread, since reporter events may be raised from
            ' the task's thread.
            [Invoke](Sub() ReportProgress())
        Else
            ProgressBar.Maximum = 1000
            ' Progress is scaled to 0..1000, so 0.25 gives 250, and a value outside 0..1 is out of
            ' range for the bar.
            ProgressBar.Value = CInt(ProgressReporter.Progress * ProgressBar.Maximum)
        End If
    End Sub
    Private Sub SetMessage()
        If InvokeRequired Then
            [Invoke](Sub() SetMessage())
        Else
            Message = ProgressReporter.Message
        End If
    End Sub

    ''' <summary>
    ''' This assumes the task is not yet started.
    ''' </summary>
    Public Shared Function ShowNewDialog(task As Task, message As String) As TaskProgressDialog
        Dim tpd As New TaskProgressDialog(task) With {.Message = message}
        ' The Shown handler starts the task here.
        tpd.ShowDialog()
        Return tpd
    End Function

    Private Async Sub TaskProgressDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            StartTask()
            ' Await rethrows the task's own exception rather than an AggregateException.
            Await Task
            Me.DialogResult = DialogResult.OK
        Catch exc As Exception
            _Error = exc
            Me.DialogResult = DialogResult.Cancel
        End Try
    End Sub
End Class
