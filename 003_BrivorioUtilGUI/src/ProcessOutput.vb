' Runs a process inside a dialog and streams its standard output and error into a text box. The
' Process is created in the constructor but only configured and started once the form is shown.
' Output and exit events arrive off the UI thread and are marshalled back to it with Invoke and
' BeginInvoke.
Imports System.Diagnostics

Public Class ProcessOutput

    Public Property CloseOnSuccess As Boolean = True
    Public Property CloseOnError As Boolean = False

    Private _Process As Process
    Public ReadOnly Property Process As Process
        Get
            Return _Process
        End Get
    End Property

    Public Sub New(startInfo As ProcessStartInfo)
        Me.InitializeComponent()
        _Process = New Process With { .StartInfo = startInfo }
    End Sub

    Private Sub ProcessOutput_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Redirecting the output streams requires UseShellExecute to be False, and all of these
        ' settings must be in place before Start.
        Me.Process.StartInfo.CreateNoWindow = True
        Me.Process.StartInfo.UseShellExecute = False
        Me.Process.StartInfo.RedirectStandardOutput = True
        Me.Process.StartInfo.RedirectStandardError = True
        Me.Process.StartInfo.StandardOutputEncoding = System.Text.Encoding.UTF8
        Me.Process.StartInfo.StandardErrorEncoding = System.Text.Encoding.UTF8

        ' Without this, the Exited handler is never raised.
        Me.Process.EnableRaisingEvents = True
        AddHandler Me.Process.OutputDataReceived, AddressOf DisplayOutput
        AddHandler Me.Process.ErrorDataReceived, AddressOf DisplayOutput
        AddHandler Me.Process.Exited, Sub() ProcessExited()

        Me.Process.Start()

        ' These calls are only valid after Start and begin the asynchronous line reads that feed
        ' DisplayOutput.
        Me.Process.BeginOutputReadLine()
        Me.Process.BeginErrorReadLine()
    End Sub

    Private Sub DisplayOutput(sender As Object, e As DataReceivedEventArgs)
        ' A null Data value marks the end of a stream; it becomes an empty line rather than an
        ' error.
        Dim line As String = If(e.Data, String.Empty) & Environment.NewLine

        ' If the form is already closed or its handle is gone, late output lines are dropped.
        Try
            Me.Invoke(Sub() Me.OutputTextBox.AppendText(line))
        Catch ex As ObjectDisposedException
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Private Sub ProcessExited()
        Dim result As DialogResult = DialogResult.None
        ' For example, exit code 2 with CloseOnError False shows the message but leaves result at
        ' None, so the dialog stays open for reading.
        If Me.Process.ExitCode <> 0 Then
            MsgBox("Process exited with code " & Me.Process.ExitCode & ".", MsgBoxStyle.Critical)
            If Me.CloseOnError Then result = DialogResult.Cancel
        ElseIf Me.CloseOnSuccess Then
            result = DialogResult.OK
        End If

        If result <> DialogResult.None Then
            Try
                ' Assigning DialogResult on a modal form closes it.
                Me.BeginInvoke(Sub() Me.DialogResult = result)
            Catch ex As ObjectDisposedException
            Catch ex As InvalidOperationException
            End Try
        End If
    End Sub

End Class
