Imports Brivorio.Util.GUI

''' <summary>
''' The installer's wizard: reads the installation state once, then starts on TypeInstallation, or on
''' TypeDesinstallation when started with the argument "uninstall" (as the system's list of programs starts it).
''' </summary>
Public Class InstallateurAssistant
    Inherits Assistant

    Public Sub New()
        InstallationConfig.Init()
    End Sub

    Protected Overrides Function GetFirstPanel() As AssistantPanel
        If Environment.GetCommandLineArgs().ElementAtOrDefault(1) = "uninstall" Then Return New TypeDesinstallation()
        Return New TypeInstallation()
    End Function
End Class
