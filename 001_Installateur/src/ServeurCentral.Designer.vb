<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ServeurCentral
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
        Me.ScanButton = New System.Windows.Forms.Button()
        Me.ConnectionMessage = New System.Windows.Forms.Label()
        Me.ConnecterButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.HostTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SecureConnectionComboBox = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.AuthTokenTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'ScanButton
        '
        Me.ScanButton.Location = New System.Drawing.Point(449, 110)
        Me.ScanButton.Name = "ScanButton"
        Me.ScanButton.Size = New System.Drawing.Size(181, 33)
        Me.ScanButton.TabIndex = 2
        Me.ScanButton.Text = "Balayer le réseau local"
        Me.ScanButton.UseVisualStyleBackColor = True
        '
        'ConnectionMessage
        '
        Me.ConnectionMessage.BackColor = System.Drawing.Color.Transparent
        Me.ConnectionMessage.Location = New System.Drawing.Point(358, 298)
        Me.ConnectionMessage.Name = "ConnectionMessage"
        Me.ConnectionMessage.Size = New System.Drawing.Size(334, 78)
        Me.ConnectionMessage.TabIndex = 11
        Me.ConnectionMessage.Text = "Connection Message"
        '
        'ConnecterButton
        '
        Me.ConnecterButton.Location = New System.Drawing.Point(129, 290)
        Me.ConnecterButton.Name = "ConnecterButton"
        Me.ConnecterButton.Size = New System.Drawing.Size(213, 33)
        Me.ConnecterButton.TabIndex = 10
        Me.ConnecterButton.Text = "Tester la connexion"
        Me.ConnecterButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(123, 33)
        Me.Label1.Margin = New System.Windows.Forms.Padding(100, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(436, 74)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Sélectionnez les données du serveur central:"
        '
        'HostTextBox
        '
        Me.HostTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HostTextBox.Location = New System.Drawing.Point(399, 149)
        Me.HostTextBox.Margin = New System.Windows.Forms.Padding(100, 3, 3, 3)
        Me.HostTextBox.Name = "HostTextBox"
        Me.HostTextBox.Size = New System.Drawing.Size(231, 30)
        Me.HostTextBox.TabIndex = 13
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(124, 152)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(253, 25)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Nom d'hôte ou addresse IP:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(124, 225)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(202, 25)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Connexion sécurisée:"
        '
        'SecureConnectionComboBox
        '
        Me.SecureConnectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SecureConnectionComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SecureConnectionComboBox.FormattingEnabled = True
        Me.SecureConnectionComboBox.Location = New System.Drawing.Point(523, 224)
        Me.SecureConnectionComboBox.Name = "SecureConnectionComboBox"
        Me.SecureConnectionComboBox.Size = New System.Drawing.Size(107, 33)
        Me.SecureConnectionComboBox.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(124, 190)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(217, 25)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Jeton d'authentification:"
        '
        'AuthTokenTextBox
        '
        Me.AuthTokenTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AuthTokenTextBox.Location = New System.Drawing.Point(399, 187)
        Me.AuthTokenTextBox.Margin = New System.Windows.Forms.Padding(100, 3, 3, 3)
        Me.AuthTokenTextBox.Name = "AuthTokenTextBox"
        Me.AuthTokenTextBox.Size = New System.Drawing.Size(231, 30)
        Me.AuthTokenTextBox.TabIndex = 19
        '
        'ServeurCentral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.panel_background
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.AuthTokenTextBox)
        Me.Controls.Add(Me.SecureConnectionComboBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.HostTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ConnectionMessage)
        Me.Controls.Add(Me.ConnecterButton)
        Me.Controls.Add(Me.ScanButton)
        Me.Name = "ServeurCentral"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ScanButton As Button
    Friend WithEvents ConnectionMessage As Label
    Friend WithEvents ConnecterButton As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents HostTextBox As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents SecureConnectionComboBox As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents AuthTokenTextBox As TextBox
End Class
