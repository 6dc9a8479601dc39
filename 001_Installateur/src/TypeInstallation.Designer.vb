<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TypeInstallation
    Inherits Brivorio.Util.GUI.AssistantPanel

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ServeurCentralCheckBox = New System.Windows.Forms.CheckBox()
        Me.LanceursCheckBox = New System.Windows.Forms.CheckBox()
        Me.ServeurCentralVersion = New System.Windows.Forms.Label()
        Me.LanceursVersion = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(100, 84)
        Me.Label1.Margin = New System.Windows.Forms.Padding(100, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(501, 68)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Sélectionnez la (ou les) composantes à installer/mettre à jour:"
        '
        'ServeurCentralCheckBox
        '
        Me.ServeurCentralCheckBox.AutoSize = True
        Me.ServeurCentralCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.ServeurCentralCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ServeurCentralCheckBox.Location = New System.Drawing.Point(106, 208)
        Me.ServeurCentralCheckBox.Name = "ServeurCentralCheckBox"
        Me.ServeurCentralCheckBox.Size = New System.Drawing.Size(413, 29)
        Me.ServeurCentralCheckBox.TabIndex = 4
        Me.ServeurCentralCheckBox.Text = "Serveur Central (incluant base de données)"
        Me.ServeurCentralCheckBox.UseVisualStyleBackColor = False
        '
        'LanceursCheckBox
        '
        Me.LanceursCheckBox.AutoSize = True
        Me.LanceursCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.LanceursCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LanceursCheckBox.Location = New System.Drawing.Point(106, 276)
        Me.LanceursCheckBox.Name = "LanceursCheckBox"
        Me.LanceursCheckBox.Size = New System.Drawing.Size(336, 29)
        Me.LanceursCheckBox.TabIndex = 5
        Me.LanceursCheckBox.Text = "Lanceur (raccourcis d'applications)"
        Me.LanceursCheckBox.UseVisualStyleBackColor = False
        '
        'ServeurCentralVersion
        '
        Me.ServeurCentralVersion.AutoSize = True
        Me.ServeurCentralVersion.BackColor = System.Drawing.Color.Transparent
        Me.ServeurCentralVersion.Location = New System.Drawing.Point(131, 240)
        Me.ServeurCentralVersion.Name = "ServeurCentralVersion"
        Me.ServeurCentralVersion.Size = New System.Drawing.Size(115, 17)
        Me.ServeurCentralVersion.TabIndex = 6
        Me.ServeurCentralVersion.Text = "Version détectée"
        '
        'LanceursVersion
        '
        Me.LanceursVersion.AutoSize = True
        Me.LanceursVersion.BackColor = System.Drawing.Color.Transparent
        Me.LanceursVersion.Location = New System.Drawing.Point(131, 308)
        Me.LanceursVersion.Name = "LanceursVersion"
        Me.LanceursVersion.Size = New System.Drawing.Size(115, 17)
        Me.LanceursVersion.TabIndex = 7
        Me.LanceursVersion.Text = "Version détectée"
        '
        'TypeInstallation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.panel_background
        Me.Controls.Add(Me.LanceursVersion)
        Me.Controls.Add(Me.ServeurCentralVersion)
        Me.Controls.Add(Me.LanceursCheckBox)
        Me.Controls.Add(Me.ServeurCentralCheckBox)
        Me.Controls.Add(Me.Label1)
        Me.Name = "TypeInstallation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ServeurCentralCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LanceursCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ServeurCentralVersion As System.Windows.Forms.Label
    Friend WithEvents LanceursVersion As System.Windows.Forms.Label

End Class
