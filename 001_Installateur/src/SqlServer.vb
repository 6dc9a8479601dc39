' Wizard panel that chooses between installing a new SQL Server and using an existing instance. On
' Forward it stores the choice in InstallationConfig.DoInstallationSQLServer, which
' SelectSqlServer reads to decide whether to skip itself.
Imports System.ComponentModel

Public Class SqlServer
    Inherits Brivorio.Util.GUI.AssistantPanel

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides ReadOnly Property SkipPanel As Boolean
        Get
            Return Not InstallationConfig.DoInstallationServeur Or InstallationConfig.HasInstallationServeur
        End Get
    End Property

    Private Sub SetOption() Handles Me.PanelSet

        Dim instances As String() = InstallUtil.GetInstalledSqlServerInstances()
        ' New is preselected when no instances are detected and Existing otherwise, so exactly one
        ' option starts checked.
        NewRadioButton.Checked = instances.Count() = 0
        ExistingRadioButton.Checked = instances.Count() > 0

    End Sub

    Private Sub SetConfig() Handles Me.Forward
        InstallationConfig.DoInstallationSQLServer = NewRadioButton.Checked
    End Sub

    Public Overrides Function GetNextPanel() As Brivorio.Util.GUI.AssistantPanel
        Return New SelectSqlServer()
    End Function
End Class
