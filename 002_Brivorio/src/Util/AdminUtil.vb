Imports System.Security.Principal

Namespace Util
Public Module AdminUtil

    ''' <summary>
    ''' Guard for privileged operations: throws UnauthorizedAccessException whenever
    ''' LauncherUtil.IsAdministrator is false.
    ''' </summary>
    Sub ThrowIfNotAdministrator()
        If Not LauncherUtil.IsAdministrator Then _
            Throw New UnauthorizedAccessException("This operation requires admin privileges")
    End Sub

    Sub RestartAsAdministrator()
        Using newProcess As New Process()
            newProcess.StartInfo.FileName = Process.GetCurrentProcess().MainModule.FileName
            ' The runas verb asks the shell to launch this same executable elevated; Exit runs
            ' only if Start returns without throwing.
            newProcess.StartInfo.Verb = "runas"
            newProcess.Start()
            Environment.Exit(0)
        End Using
    End Sub

    Sub RestartAsAdministratorWithPrompt()
        ' Only a Yes answer restarts the application; No returns with nothing changed.
        If MsgBox("Cette opération requiert des privilèges d'administrateur. Redémarrer cette application comme administrateur?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then RestartAsAdministrator()
    End Sub
End Module
End Namespace
