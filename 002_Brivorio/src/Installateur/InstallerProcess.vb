Imports Brivorio.REST
Imports Brivorio.REST.ServeurCentral
Imports Brivorio.REST.ServeurActivation
Imports Brivorio.Util

Namespace Installateur

Public Class InstallerProcess
    Inherits Process

    ''' <summary>
    ''' One shared client with a ten-minute timeout serves every update download.
    ''' </summary>
    Private Shared ReadOnly client As New ServeurActivationClient With {
        .Timeout = TimeSpan.FromMinutes(10)
    }

    Public Sub New(auto As Boolean)
        Me.New(Configuration.Config.InstallerFile, auto)
    End Sub

    Public Sub New(installerFile As String, auto As Boolean)
        Me.New(New IO.FileInfo(installerFile), auto)
    End Sub

    ''' <summary>
    ''' Both other constructors end here. The path is resolved to its full name, and the "auto"
    ''' argument is added only when auto is True.
    ''' </summary>
    Public Sub New(installerFile As IO.FileInfo, auto As Boolean)
        StartInfo.FileName = installerFile.FullName
        If auto Then _
            StartInfo.SetArguments("auto")
    End Sub

    ''' <summary>
    ''' Starts the process and returns at once, without waiting for it to exit.
    ''' </summary>
    Public Shared Function Run(auto As Boolean) As InstallerProcess
        Dim p As New InstallerProcess(auto)
        p.Start()
        Return p
    End Function

    Public Shared Async Function DownloadAndRun(auto As Boolean) As Task(Of InstallerProcess)
        ' On a server installation the download is skipped, and the installer already at the
        ' configured path is run.
        If Not Configuration.Config.ServerInstallation.Value Then
            Await ServeurCentralClient.I.GetInstaller()
        End If
        Return Run(auto)
    End Function

    Public Shared Async Function DownloadUpdateAndRun(auto As Boolean, progress As ProgressReporter) As Task(Of InstallerProcess)
        ' Unlike DownloadAndRun, this always downloads, through the activation client, and reports
        ' to progress.
        Await client.GetInstaller(progress)
        Return Run(auto)
    End Function

End Class

End Namespace
