<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompteBrivorio
    Inherits Brivorio.Util.GUI.AssistantPanel

    'Form overrides dispose to clean up the component list.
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.UsernameTextBox = New System.Windows.Forms.TextBox()
        Me.AuthentifierButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AuthenticationSuccessLabel = New System.Windows.Forms.Label()
        Me.CreateAccountLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.AbonnementLabel = New System.Windows.Forms.Label()
        Me.AbonnementComboBox = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(101, 230)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 25)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Mot de passe:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(101, 194)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(170, 25)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Addresse courriel:"
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordTextBox.Location = New System.Drawing.Point(293, 227)
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.Size = New System.Drawing.Size(253, 30)
        Me.PasswordTextBox.TabIndex = 16
        Me.PasswordTextBox.UseSystemPasswordChar = True
        '
        'UsernameTextBox
        '
        Me.UsernameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsernameTextBox.Location = New System.Drawing.Point(293, 191)
        Me.UsernameTextBox.Name = "EmailTextBox"
        Me.UsernameTextBox.Size = New System.Drawing.Size(253, 30)
        Me.UsernameTextBox.TabIndex = 14
        '
        'AuthentifierButton
        '
        Me.AuthentifierButton.Location = New System.Drawing.Point(552, 230)
        Me.AuthentifierButton.Name = "AuthentifierButton"
        Me.AuthentifierButton.Size = New System.Drawing.Size(135, 30)
        Me.AuthentifierButton.TabIndex = 17
        Me.AuthentifierButton.Text = "Authentifier"
        Me.AuthentifierButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(100, 84)
        Me.Label1.Margin = New System.Windows.Forms.Padding(100, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(553, 32)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Connectez-vous avec votre compte Brivorio:"
        '
        'AuthenticationSuccessLabel
        '
        Me.AuthenticationSuccessLabel.AutoSize = True
        Me.AuthenticationSuccessLabel.BackColor = System.Drawing.Color.Transparent
        Me.AuthenticationSuccessLabel.Location = New System.Drawing.Point(498, 331)
        Me.AuthenticationSuccessLabel.Name = "AuthenticationSuccessLabel"
        Me.AuthenticationSuccessLabel.Size = New System.Drawing.Size(183, 51)
        Me.AuthenticationSuccessLabel.TabIndex = 21
        Me.AuthenticationSuccessLabel.Text = "Succès de l'authentification!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Cl" &
    "iquez sur suivant"
        '
        'CreateAccountLinkLabel
        '
        Me.CreateAccountLinkLabel.AutoSize = True
        Me.CreateAccountLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.CreateAccountLinkLabel.Location = New System.Drawing.Point(552, 201)
        Me.CreateAccountLinkLabel.Name = "CreateAccountLinkLabel"
        Me.CreateAccountLinkLabel.Size = New System.Drawing.Size(129, 17)
        Me.CreateAccountLinkLabel.TabIndex = 22
        Me.CreateAccountLinkLabel.TabStop = True
        Me.CreateAccountLinkLabel.Text = "Créer un compte ..."
        '
        'AbonnementLabel
        '
        Me.AbonnementLabel.AutoSize = True
        Me.AbonnementLabel.BackColor = System.Drawing.Color.Transparent
        Me.AbonnementLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbonnementLabel.Location = New System.Drawing.Point(101, 281)
        Me.AbonnementLabel.Name = "AbonnementLabel"
        Me.AbonnementLabel.Size = New System.Drawing.Size(130, 25)
        Me.AbonnementLabel.TabIndex = 23
        Me.AbonnementLabel.Text = "Abonnement:"
        '
        'AbonnementComboBox
        '
        Me.AbonnementComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AbonnementComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbonnementComboBox.FormattingEnabled = True
        Me.AbonnementComboBox.Location = New System.Drawing.Point(293, 278)
        Me.AbonnementComboBox.Name = "AbonnementComboBox"
        Me.AbonnementComboBox.Size = New System.Drawing.Size(253, 33)
        Me.AbonnementComboBox.TabIndex = 24
        '
        'CompteBrivorio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.panel_background
        Me.Controls.Add(Me.AbonnementComboBox)
        Me.Controls.Add(Me.AbonnementLabel)
        Me.Controls.Add(Me.CreateAccountLinkLabel)
        Me.Controls.Add(Me.AuthenticationSuccessLabel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.UsernameTextBox)
        Me.Controls.Add(Me.AuthentifierButton)
        Me.Controls.Add(Me.Label1)
        Me.Name = "CompteBrivorio"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents PasswordTextBox As TextBox
    Friend WithEvents UsernameTextBox As TextBox
    Friend WithEvents AuthentifierButton As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents AuthenticationSuccessLabel As Label
    Friend WithEvents CreateAccountLinkLabel As LinkLabel
    Friend WithEvents AbonnementLabel As Label
    Friend WithEvents AbonnementComboBox As ComboBox
End Class
