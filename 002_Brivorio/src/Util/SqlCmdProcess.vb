' Runs the sqlcmd command-line tool as a child process, either to execute a script file against
' the server in an ADO.NET connection string or to list SQL Server instances. Arguments come from
' the parsed connection string and the Variables dictionary; output is read line by line and
' passed out through LineRead before the process is awaited. RefreshPathEnvironmentVariable can
' reload PATH so that sqlcmd is found by name.
Imports Brivorio.Logging

Namespace Util
    Public Class SqlCmdProcess
        Inherits Process

        Public Event LineRead(sender As Object, line As String)

        Private _Variables As New Dictionary(Of String, String)
        Public ReadOnly Property Variables As Dictionary(Of String, String)
            Get
                Return _Variables
            End Get
        End Property

        Public Sub New()
            StartInfo.FileName = "sqlcmd"
            StartInfo.CreateNoWindow = True
            StartInfo.RedirectStandardOutput = True
            ' UseShellExecute has to be False for standard output to be redirected.
            StartInfo.UseShellExecute = False
        End Sub

        Public Sub ExecuteScript(connectionString As String, scriptFileName As String)
            Dim params As New List(Of String)
            Dim b As New SqlClient.SqlConnectionStringBuilder(connectionString)
            params.AddRange({"-i", scriptFileName})
            params.AddRange({"-S", b.DataSource})
            If Not String.IsNullOrEmpty(b.UserID) Then
                params.AddRange({"-U", b.UserID})
            End If
            ' Passed every time, even when the connection string holds no password.
            params.AddRange({"-P", b.Password})
            If Not String.IsNullOrEmpty(b.InitialCatalog) Then
                params.AddRange({"-d", b.InitialCatalog})
            End If
            If b.TrustServerCertificate Then
                params.Add("-C")
            End If
            ' Code page 65001 (UTF-8) for the input and output files.
            params.AddRange({"-f", "65001"})
            For Each var In Variables
                ' Each entry becomes a sqlcmd scripting variable that the script reads as $(key).
                params.AddRange({"-v", String.Format("{0}={1}", var.Key, var.Value)})
            Next

            LauncherUtil.SetArguments(StartInfo, params.ToArray())

            Dim commandLine As String = Util.GetCommandLine(StartInfo)
            ' Only the logged text is masked; the real arguments still carry the password.
            If Not String.IsNullOrEmpty(b.Password) AndAlso commandLine IsNot Nothing Then
                commandLine = commandLine.Replace(b.Password, "********")
            End If
            Log.Debug(String.Format("Running {0}", commandLine))

            Start()

            ' Output is drained before WaitForExit so the child cannot stall on a full pipe;
            ' LineRead handlers run synchronously on this thread, in output order.
            Using streamReader = StandardOutput
                While Not streamReader.EndOfStream
                    Dim line As String = streamReader.ReadLine()

                    RaiseEvent LineRead(Me, line)
                End While
            End Using

            WaitForExit()
        End Sub

        Public Shared Sub RefreshPathEnvironmentVariable()
            ' Explanation: https://stackoverflow.com/a/4988878
            Using lm = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
                ' Sets the process PATH to the machine-level value only, so user-level entries are
                ' dropped for this process.
                Using appEnvironmentKey = lm.OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Environment")
                    Dim path As String = CStr(appEnvironmentKey.GetValue("Path"))
                    Environment.SetEnvironmentVariable("PATH", path)
                End Using
            End Using
        End Sub

        Public Async Function GetSqlServerInstances() As Task(Of String())
            'Test for installed instances (OSQL /L)
            LauncherUtil.SetArguments(StartInfo, {"-Lc"})
            Start()
            Dim lines As New List(Of String)
            Using streamReader = StandardOutput
                While Not StandardOutput.EndOfStream
                    lines.Add(Await StandardOutput.ReadLineAsync)
                End While
            End Using
            WaitForExit()
            Return lines.ToArray()
        End Function
    End Class
End Namespace
