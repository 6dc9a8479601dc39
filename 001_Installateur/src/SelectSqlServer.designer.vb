<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectSqlServer
    Inherits Brivorio.Util.GUI.AssistantPanel

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SqlInstanceComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.ConnecterButton = New System.Windows.Forms.Button()
        Me.ConnectionMessage = New System.Windows.Forms.Label()
        Me.UserIdTextBox = New System.Windows.Forms.TextBox()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SqlInstanceComboBox
        '
        Me.SqlInstanceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SqlInstanceComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SqlInstanceComboBox.FormattingEnabled = True
        Me.SqlInstanceComboBox.Location = New System.Drawing.Point(100, 145)
        Me.SqlInstanceComboBox.Margin = New System.Windows.Forms.Padding(100, 3, 3, 3)
        Me.SqlInstanceComboBox.Name = "SqlInstanceComboBox"
        Me.SqlInstanceComboBox.Size = New System.Drawing.Size(373, 33)
        Me.SqlInstanceComboBox.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(100, 68)
        Me.Label1.Margin = New System.Windows.Forms.Padding(100, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(511, 32)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Sélectionnez une instance SQL Server:"
        '
        'RefreshButton
        '
        Me.RefreshButton.Location = New System.Drawing.Point(479, 145)
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.Size = New System.Drawing.Size(94, 33)
        Me.RefreshButton.TabIndex = 4
        Me.RefreshButton.Text = "Rafraichir"
        Me.RefreshButton.UseVisualStyleBackColor = True
        '
        'ConnecterButton
        '
        Me.ConnecterButton.Location = New System.Drawing.Point(100, 294)
        Me.ConnecterButton.Name = "ConnecterButton"
        Me.ConnecterButton.Size = New System.Drawing.Size(213, 33)
        Me.ConnecterButton.TabIndex = 7
        Me.ConnecterButton.Text = "Tester la connexion"
        Me.ConnecterButton.UseVisualStyleBackColor = True
        '
        'ConnectionMessage
        '
        Me.ConnectionMessage.BackColor = System.Drawing.Color.Transparent
        Me.ConnectionMessage.Location = New System.Drawing.Point(329, 302)
        Me.ConnectionMessage.Name = "ConnectionMessage"
        Me.ConnectionMessage.Size = New System.Drawing.Size(334, 78)
        Me.ConnectionMessage.TabIndex = 9
        Me.ConnectionMessage.Text = "Connection Message"
        '
        'UserIdTextBox
        '
        Me.UserIdTextBox.Location = New System.Drawing.Point(220, 201)
        Me.UserIdTextBox.Name = "UserIdTextBox"
        Me.UserIdTextBox.Size = New System.Drawing.Size(253, 22)
        Me.UserIdTextBox.TabIndex = 5
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Location = New System.Drawing.Point(220, 240)
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.Size = New System.Drawing.Size(253, 22)
        Me.PasswordTextBox.TabIndex = 6
        Me.PasswordTextBox.UseSystemPasswordChar = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(97, 204)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 17)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Nom d'utilisateur:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(97, 243)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 17)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Mot de passe:"
        '
        'SqlServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.Installateur.My.Resources.Resources.panel_background
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.UserIdTextBox)
        Me.Controls.Add(Me.ConnectionMessage)
        Me.Controls.Add(Me.ConnecterButton)
        Me.Controls.Add(Me.RefreshButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SqlInstanceComboBox)
        Me.Name = "SqlServer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SqlInstanceComboBox As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents RefreshButton As Button
    Friend WithEvents ConnecterButton As Button
    Friend WithEvents ConnectionMessage As Label
    Friend WithEvents UserIdTextBox As TextBox
    Friend WithEvents PasswordTextBox As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
End Class
