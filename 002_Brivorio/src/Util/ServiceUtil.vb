' Windows service helpers that locate controllers by name or by their registry ImagePath, check
' existence, and restart services directly or through an elevated command prompt. The scans keep
' only the first match and dispose every other controller that GetServices returns.
Imports Microsoft.Win32

Namespace Util
Public Module ServiceUtil
    Public Function TryGetServiceController(name As String) As ServiceProcess.ServiceController
        Dim syncService As ServiceProcess.ServiceController = Nothing
        For Each _service In ServiceProcess.ServiceController.GetServices()
            ' Once a match is held, later services with the same name are disposed rather than
            ' kept.
            If NullableUtil.IsNull(syncService) AndAlso _service.ServiceName = name Then
                syncService = _service
            Else
                _service.Dispose()
            End If
        Next
        Return syncService
    End Function

    Public Function ServiceExists(name As String) As Boolean
        ' Using disposes the found controller. When nothing matched it holds Nothing and the
        ' result is False.
        Using syncService = TryGetServiceController(name)
            Return NullableUtil.IsNotNull(syncService)
        End Using
    End Function

    Public Function FindSqlServerService(instanceName As String) As ServiceProcess.ServiceController
        Dim sqlService As ServiceProcess.ServiceController = Nothing
        For Each _service In ServiceProcess.ServiceController.GetServices()
            ' Case-insensitive suffix test on the ImagePath: instance "SQLEXPRESS" matches a path
            ' ending "-sSQLEXPRESS".
            If NullableUtil.IsNull(sqlService) AndAlso GetImagePath(_service).ToUpper().EndsWith(String.Format("-s{0}", instanceName).ToUpper()) Then
                sqlService = _service
            Else
                _service.Dispose()
            End If
        Next
        Return sqlService
    End Function

    Public Sub Restart(service As ServiceProcess.ServiceController)
        service.Stop()
        ' WaitForStatus without a timeout blocks until the state is reached, so Start is issued
        ' only after the stop completes.
        service.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped)
        service.Start()
        service.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running)
    End Sub

    Public Sub RestartThroughCmd(service As ServiceProcess.ServiceController)
        Dim cmdInfo As New ProcessStartInfo With {.Verb = "runas", .FileName = "cmd"},
            stopInfo As New ProcessStartInfo("net"),
            startInfo As New ProcessStartInfo("net")
        LauncherUtil.SetArguments(stopInfo, {"stop", service.ServiceName})
        LauncherUtil.SetArguments(startInfo, {"start", service.ServiceName})
        ' Produces cmd /c "net stop NAME && net start NAME", run with the runas verb, so start
        ' runs only if stop exits with 0. A nonzero final exit code is raised as an Exception.
        LauncherUtil.SetArguments(cmdInfo, {"/c", String.Format("{0} && {1}", Util.GetCommandLine(stopInfo), Util.GetCommandLine(startInfo))})
        Using cmdExecution = Util.StartProcess(cmdInfo)
            cmdExecution.WaitForExit()
            If cmdExecution.ExitCode <> 0 Then
                Throw New Exception(String.Format("{0} exited with code {1}", Util.GetCommandLine(cmdExecution.StartInfo), cmdExecution.ExitCode))
            End If
        End Using
    End Sub

    Public Function GetImagePath(service As ServiceProcess.ServiceController) As String
        ' Reads the 64-bit registry view of the Services key under HKLM. A missing ImagePath value
        ' yields an empty string.
        Using registryRoot = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
            Using serviceKey = registryRoot.OpenSubKey(String.Format("SYSTEM\CurrentControlSet\Services\{0}", service.ServiceName))
                Return serviceKey.GetValue("ImagePath", String.Empty).ToString()
            End Using
        End Using
    End Function
End Module
End Namespace
