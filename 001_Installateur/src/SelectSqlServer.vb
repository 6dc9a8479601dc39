' Wizard panel that lists the SQL Server instances installed on this machine, takes a SQL login
' and password, and checks that the login can connect and holds the sysadmin role. The Next button
' becomes usable only after such a check succeeds; any later edit to the instance or credentials
' disables it again. On Forward, the connection string built from the controls is stored in Config
' with a fixed initial catalog. PanelSet runs both the load handler and the change handler.
Option Compare Text

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Brivorio.Configuration
Imports Brivorio.Logging
Imports Brivorio.Util
Imports Brivorio.Util.GUI

Public Class SelectSqlServer
    Inherits Brivorio.Util.GUI.AssistantPanel

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides ReadOnly Property SkipPanel As Boolean
        Get
            ' The panel is skipped if any of these holds: no server install is requested, a server
            ' install already exists, or the previous panel chose to install a new SQL Server.
            Return Not InstallationConfig.DoInstallationServeur Or InstallationConfig.HasInstallationServeur Or InstallationConfig.DoInstallationSQLServer
        End Get
    End Property

    Private Sub SetConfig() Handles Me.Forward
        Config.ConnectionString.Value = GetConnectionString()
        Config.ConnectionString.InitialCatalog = "les3piliers"
    End Sub

    Public Overrides Function GetNextPanel() As Brivorio.Util.GUI.AssistantPanel
        Return New CompteBrivorio()
    End Function

    Private Sub SqlServer_Load() Handles Me.PanelSet
        ' The list is refreshed first so that the saved instance name can be matched against
        ' freshly detected items.
        RefreshButton_Click()

        If Config.ConnectionString.HasValue Then
            Dim builder As New SqlConnectionStringBuilder(Config.ConnectionString.Value)

            ' For example, DataSource "PC01\SQLEXPRESS" gives "SQLEXPRESS", while a value without
            ' a backslash gives an empty string.
            Dim instance As String = If(builder.DataSource.Contains("\"), builder.DataSource.Split("\"c)(1), String.Empty)

            If Me.SqlInstanceComboBox.Items.Contains(instance) Then
                Me.SqlInstanceComboBox.SelectedItem = instance
            End If
            Me.UserIdTextBox.Text = builder.UserID
            Me.PasswordTextBox.Text = builder.Password
        End If
    End Sub

    Private Sub ConnectionStringChanged() Handles Me.PanelSet, SqlInstanceComboBox.SelectedIndexChanged, UserIdTextBox.TextChanged, PasswordTextBox.TextChanged
        Me.ConnectionMessage.Text = String.Empty
        ' A change to any connection input invalidates an earlier successful test, so Next must
        ' wait for Connecter to succeed again.
        If Not NullableUtil.IsNull(Me.Assistant) Then Me.Assistant.NextButton.Enabled = False
    End Sub

    Private Sub SqlInstanceComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SqlInstanceComboBox.SelectedIndexChanged
        ConnecterButton.Enabled = SqlInstanceComboBox.SelectedItem IsNot Nothing
    End Sub

    Private Sub RefreshButton_Click() Handles RefreshButton.Click

        Try
            SqlInstanceComboBox.Items.Clear()
            SqlInstanceComboBox.Items.AddRange(InstallUtil.GetInstalledSqlServerInstances().ToArray())
            ' Selecting the first item raises SelectedIndexChanged, which enables Connecter and
            ' clears the message.
            If SqlInstanceComboBox.Items.Count > 0 Then SqlInstanceComboBox.SelectedIndex = 0
        Catch ex As Exception
            Log.MsgBox("Impossible de rapporter les instances SQL Server: {0}", ex, LogLevel.Error)
        End Try
    End Sub

    Private Function GetConnectionString() As String
        Dim sb As New SqlConnectionStringBuilder()
        ' This always targets a named instance on the local machine, for example
        ' "PC01\SQLEXPRESS", using SQL authentication rather than Windows.
        sb.DataSource = String.Format("{0}\{1}", Environment.MachineName, SqlInstanceComboBox.SelectedItem)
        sb.IntegratedSecurity = False
        sb.UserID = UserIdTextBox.Text
        sb.Password = PasswordTextBox.Text
        Return sb.ToString()
    End Function

    Private Async Sub ConnecterButton_Click(sender As Object, e As EventArgs) Handles ConnecterButton.Click

        Dim connectionString As String = Nothing

        ConnectionMessage.Text = String.Empty
        Cursor = Cursors.WaitCursor
        ConnecterButton.Enabled = False
        ' Buttons stay disabled while the test runs so that a second test cannot start at the same
        ' time.
        Assistant.NextButton.Enabled = False

        connectionString = GetConnectionString()

        Try
            Await TestConnection(connectionString)

            ' Fields stay editable during the await, so success enables Next only if the tested
            ' string still matches the current inputs.
            If String.Equals(connectionString, GetConnectionString()) Then
                ConnectionMessage.Text = "Succès de la connexion! Cliquez sur Suivant."
                Assistant.NextButton.Enabled = True
            End If

        Catch ex As Exception
            ' On failure, Next stays disabled and the exception text is shown.
            ConnectionMessage.Text = "Erreur: " + ex.Message
        Finally
            ConnecterButton.Enabled = True
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Async Function TestConnection(connectionString As String) As Task

        Using connexion As New SqlConnection(connectionString)
            Await connexion.OpenAsync()

            Using cmd As New SqlCommand("SELECT IS_SRVROLEMEMBER('sysadmin')", connexion)

                Dim isSysAdmin As Object = Await cmd.ExecuteScalarAsync()
                ' Any result other than 1 rejects the login, so the installer requires sysadmin
                ' rights.
                If isSysAdmin <> 1 Then
                    Throw New Exception("User is not a sysadmin")
                End If
            End Using
        End Using
    End Function

End Class
