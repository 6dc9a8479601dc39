<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TypeDesinstallation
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
        Me.LanceursVersion = New System.Windows.Forms.Label()
        Me.ServeurCentralVersion = New System.Windows.Forms.Label()
        Me.LanceurCheckBox = New System.Windows.Forms.CheckBox()
        Me.ServeurCentralCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RemoveDataCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'LanceursVersion
        '
        Me.LanceursVersion.AutoSize = True
        Me.LanceursVersion.BackColor = System.Drawing.Color.Transparent
        Me.LanceursVersion.Location = New System.Drawing.Point(217, 280)
        Me.LanceursVersion.Name = "LanceursVersion"
        Me.LanceursVersion.Size = New System.Drawing.Size(115, 17)
        Me.LanceursVersion.TabIndex = 12
        Me.LanceursVersion.Text = "Version détectée"
        '
        'ServeurCentralVersion
        '
        Me.ServeurCentralVersion.AutoSize = True
        Me.ServeurCentralVersion.BackColor = System.Drawing.Color.Transparent
        Me.ServeurCentralVersion.Location = New System.Drawing.Point(283, 212)
        Me.ServeurCentralVersion.Name = "ServeurCentralVersion"
        Me.ServeurCentralVersion.Size = New System.Drawing.Size(115, 17)
        Me.ServeurCentralVersion.TabIndex = 11
        Me.ServeurCentralVersion.Text = "Version détectée"
        '
        'LanceurCheckBox
        '
        Me.LanceurCheckBox.AutoSize = True
        Me.LanceurCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.LanceurCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LanceurCheckBox.Location = New System.Drawing.Point(106, 272)
        Me.LanceurCheckBox.Name = "LanceursCheckBox"
        Me.LanceurCheckBox.Size = New System.Drawing.Size(105, 29)
        Me.LanceurCheckBox.TabIndex = 10
        Me.LanceurCheckBox.Text = "Lanceur"
        Me.LanceurCheckBox.UseVisualStyleBackColor = False
        '
        'ServeurCentralCheckBox
        '
        Me.ServeurCentralCheckBox.AutoSize = True
        Me.ServeurCentralCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.ServeurCentralCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ServeurCentralCheckBox.Location = New System.Drawing.Point(106, 204)
        Me.ServeurCentralCheckBox.Name = "ServeurCentralCheckBox"
        Me.ServeurCentralCheckBox.Size = New System.Drawing.Size(171, 29)
        Me.ServeurCentralCheckBox.TabIndex = 9
        Me.ServeurCentralCheckBox.Text = "Serveur Central"
        Me.ServeurCentralCheckBox.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(100, 80)
        Me.Label1.Margin = New System.Windows.Forms.Padding(100, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(501, 68)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Sélectionnez la (ou les) composantes à désinstaller:"
        '
        'RemoveDataCheckBox
        '
        Me.RemoveDataCheckBox.AutoSize = True
        Me.RemoveDataCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.RemoveDataCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveDataCheckBox.Location = New System.Drawing.Point(131, 239)
        Me.RemoveDataCheckBox.Name = "RemoveDataCheckBox"
        Me.RemoveDataCheckBox.Size = New System.Drawing.Size(224, 21)
        Me.RemoveDataCheckBox.TabIndex = 13
        Me.RemoveDataCheckBox.Text = "Supprimer la base de données"
        Me.RemoveDataCheckBox.UseVisualStyleBackColor = False
        '
        'TypeDesinstallation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.panel_background
        Me.Controls.Add(Me.RemoveDataCheckBox)
        Me.Controls.Add(Me.LanceursVersion)
        Me.Controls.Add(Me.ServeurCentralVersion)
        Me.Controls.Add(Me.LanceurCheckBox)
        Me.Controls.Add(Me.ServeurCentralCheckBox)
        Me.Controls.Add(Me.Label1)
        Me.Name = "TypeDesinstallation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LanceursVersion As System.Windows.Forms.Label
    Friend WithEvents ServeurCentralVersion As System.Windows.Forms.Label
    Friend WithEvents LanceurCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ServeurCentralCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RemoveDataCheckBox As System.Windows.Forms.CheckBox

End Class
