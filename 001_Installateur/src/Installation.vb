' Runs one install or uninstall step of a wizard panel on a background worker, chosen by the Type
' value given to the constructor. When the panel is set, it starts the worker and locks
' navigation. The work sends progress from a ProgressReporter to the progress bar, and log
' messages to the progress label through a logger that is registered only while the step runs. On
' completion, any error is stored and the wizard moves forward. GetNextPanel then chains the
' server step to the launcher step and then to a final panel, or goes to an error panel when the
' step failed.
Imports Installateur.Installation

Imports Brivorio.Util.GUI
Imports Brivorio.Util
Imports Brivorio.Logging

Public Class Installation

    Private _InstallType As Type


    ''' <summary>
    ''' Log entries arrive on the worker thread, so label updates are marshalled to the UI thread
    ''' with Invoke. Error entries show only the first line of their message.
    ''' </summary>
    Private Class InstallationLogger
        Implements ILogger

        Private Installation As Installation

        Public Sub New(installation As Installation)
            Me.Installation = installation
        End Sub

        Public Sub LogEntry(entry As LogEntry) Implements ILogger.LogEntry
            Select Case entry.Level
                Case LogLevel.Information
                    Installation.Invoke(Sub() Installation.ProgressLabel.Text = entry.Message)
                Case LogLevel.Error
                    Installation.Invoke(Sub() Installation.ProgressLabel.Text = "Erreur d'installation: " + entry.Message.Split(Environment.NewLine).First)
            End Select
        End Sub
    End Class

    ''' <summary>
    ''' A step is skipped when its matching Do flag in InstallationConfig is off; a value matching
    ''' no case never skips.
    ''' </summary>
    Public Overrides ReadOnly Property SkipPanel() As Boolean
        Get
            Select Case InstallType
                Case Type.InstallServeur
                    Return Not InstallationConfig.DoInstallationServeur
                Case Type.InstallLanceur
                    Return Not InstallationConfig.DoInstallationLanceur
                Case Type.UninstallServeur
                    Return Not InstallationConfig.DoDesinstallationServeur
                Case Type.UninstallLanceur
                    Return Not InstallationConfig.DoDesinstallationLanceur
                Case Else
                    Return False
            End Select
        End Get
    End Property

    ''' <summary>
    ''' A stored worker error takes precedence over the normal chain. Otherwise, for example,
    ''' InstallServeur leads to a new Installation panel for InstallLanceur, and UninstallServeur
    ''' leads to one for UninstallLanceur.
    ''' </summary>
    Public Overrides Function GetNextPanel() As AssistantPanel
        If NullableUtil.IsNotNull(InstallError) Then
            Return New InstallError(InstallType, InstallError)
        Else
            Select Case InstallType
                Case Type.InstallServeur
                    Return New Installation(Type.InstallLanceur)
                Case Type.InstallLanceur
                    Return New BrivorioAJour()
                Case Type.UninstallServeur
                    Return New Installation(Type.UninstallLanceur)
                Case Type.UninstallLanceur
                    Return New BrivorioUninstalled()
            End Select
        End If

        ' Reached only when the type matches none of the cases.
        Return Nothing
    End Function

    Private ReadOnly Property InstallType() As Type
        Get
            Return _InstallType
        End Get
    End Property

    Public Sub New(type As Type)

        ' Cet appel est requis par le concepteur Windows Form.
        InitializeComponent()


        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        _InstallType = type

        Select Case InstallType
            Case Type.InstallServeur, Type.InstallLanceur
                TitleLabel.Text = "Installation de Brivorio"
            Case Type.UninstallServeur, Type.UninstallLanceur
                TitleLabel.Text = "Désinstallation de Brivorio"
        End Select

        Select Case InstallType
            Case Type.InstallServeur, Type.UninstallServeur
                VersionLabel.Text = String.Format("Serveur Central, version {0}", InstallationConfig.InstallerServeurVersion)
            Case Type.InstallLanceur, Type.UninstallLanceur
                VersionLabel.Text = String.Format("Lanceur, version {0}", InstallationConfig.InstallerLanceurVersion)
        End Select
    End Sub

    Private Sub Installation_Load() Handles MyBase.PanelSet
        AddHandler InstallationWorker.ProgressChanged, _
            Sub(sender As Object, e As ComponentModel.ProgressChangedEventArgs)
                ProgressBar.Value = e.ProgressPercentage
            End Sub
        InstallationWorker.RunWorkerAsync()

        ' Previous stays hidden and Next disabled while the worker runs; RunWorkerCompleted
        ' re-enables Next.
        Assistant.PreviousButton.Visible = False
        Assistant.NextButton.Enabled = False
    End Sub

    Private Sub InstallationWorker_DoWork() Handles InstallationWorker.DoWork
        InstallationWorker.ReportProgress(0)
        Dim logger As New InstallationLogger(Me)
        Try
            Dim progressreporter As New ProgressReporter()
            AddHandler progressreporter.ProgressChanged, _
                Sub(sender As ProgressReporter, e As ProgressChangedEventArgs)
                    ' The reporter's progress is scaled to a percentage for the bar, e.g. 0.5
                    ' becomes 50.
                    InstallationWorker.ReportProgress(e.Progress * 100)
                End Sub
            Log.AddLogger(logger)

            Select Case InstallType
                Case Type.InstallServeur
                    InstallUtil.InstallServer(progressreporter)
                Case Type.UninstallServeur
                    UninstallUtil.UninstallServer(progressreporter)
                Case Type.InstallLanceur
                    InstallUtil.InstallLauncher(progressreporter)
                Case Type.UninstallLanceur
                    UninstallUtil.UninstallLauncher(progressreporter)
            End Select
        Catch ex As Exception
            ' The failure is logged with server activation logging on, then rethrown so the
            ' BackgroundWorker hands it to RunWorkerCompleted as e.Error.
            Using Log.LogToServeurActivation(True)
                Log.Error(ex)
                Throw
            End Using
        Finally
            ' Removed whether or not the step succeeded, so later log entries no longer write to
            ' this panel's label.
            Log.RemoveLogger(logger)
        End Try
    End Sub

    Private Property InstallError() As Exception = Nothing

    Private Sub InstallationWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles InstallationWorker.RunWorkerCompleted
        ' Nothing on success; GetNextPanel reads this to choose between the error panel and the
        ' next step.
        InstallError = e.Error

        Assistant.NextButton.Enabled = True
        ' Advances automatically, without waiting for the user to press Next.
        Assistant.Forward()
    End Sub

    Public Enum Type
        InstallServeur
        InstallLanceur
        UninstallServeur
        UninstallLanceur
    End Enum
End Class
