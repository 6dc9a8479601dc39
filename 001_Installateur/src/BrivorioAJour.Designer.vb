<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BrivorioAJour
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
        Me.AJourMessage = New System.Windows.Forms.Label()
        Me.ServeurVersionLabel = New System.Windows.Forms.Label()
        Me.LanceurVersionLabel = New System.Windows.Forms.Label()
        Me.DemarrerServeurCheckBox = New System.Windows.Forms.CheckBox()
        Me.DemarrerLanceurCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'AJourMessage
        '
        Me.AJourMessage.AutoSize = True
        Me.AJourMessage.BackColor = System.Drawing.Color.Transparent
        Me.AJourMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AJourMessage.ForeColor = System.Drawing.Color.Black
        Me.AJourMessage.Location = New System.Drawing.Point(100, 88)
        Me.AJourMessage.Margin = New System.Windows.Forms.Padding(100, 100, 0, 0)
        Me.AJourMessage.Name = "AJourMessage"
        Me.AJourMessage.Size = New System.Drawing.Size(537, 36)
        Me.AJourMessage.TabIndex = 4
        Me.AJourMessage.Text = "Les composantes suivantes sont à jour:"
        '
        'ServeurVersionLabel
        '
        Me.ServeurVersionLabel.AutoSize = True
        Me.ServeurVersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.ServeurVersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ServeurVersionLabel.ForeColor = System.Drawing.Color.Black
        Me.ServeurVersionLabel.Location = New System.Drawing.Point(101, 170)
        Me.ServeurVersionLabel.Margin = New System.Windows.Forms.Padding(100, 0, 0, 10)
        Me.ServeurVersionLabel.Name = "ServeurVersionLabel"
        Me.ServeurVersionLabel.Size = New System.Drawing.Size(81, 25)
        Me.ServeurVersionLabel.TabIndex = 5
        Me.ServeurVersionLabel.Text = "Serveur"
        '
        'LanceurVersionLabel
        '
        Me.LanceurVersionLabel.AutoSize = True
        Me.LanceurVersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.LanceurVersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LanceurVersionLabel.ForeColor = System.Drawing.Color.Black
        Me.LanceurVersionLabel.Location = New System.Drawing.Point(100, 205)
        Me.LanceurVersionLabel.Margin = New System.Windows.Forms.Padding(100, 0, 0, 0)
        Me.LanceurVersionLabel.Name = "LanceurVersionLabel"
        Me.LanceurVersionLabel.Size = New System.Drawing.Size(83, 25)
        Me.LanceurVersionLabel.TabIndex = 6
        Me.LanceurVersionLabel.Text = "Lanceur"
        '
        'DemarrerServeurCheckBox
        '
        Me.DemarrerServeurCheckBox.AutoSize = True
        Me.DemarrerServeurCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.DemarrerServeurCheckBox.Location = New System.Drawing.Point(106, 304)
        Me.DemarrerServeurCheckBox.Name = "DemarrerServeurCheckBox"
        Me.DemarrerServeurCheckBox.Size = New System.Drawing.Size(204, 21)
        Me.DemarrerServeurCheckBox.TabIndex = 7
        Me.DemarrerServeurCheckBox.Text = "Démarrer le serveur central"
        Me.DemarrerServeurCheckBox.UseVisualStyleBackColor = False
        '
        'DemarrerLanceurCheckBox
        '
        Me.DemarrerLanceurCheckBox.AutoSize = True
        Me.DemarrerLanceurCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.DemarrerLanceurCheckBox.Location = New System.Drawing.Point(106, 331)
        Me.DemarrerLanceurCheckBox.Name = "DemarrerLanceurCheckBox"
        Me.DemarrerLanceurCheckBox.Size = New System.Drawing.Size(156, 21)
        Me.DemarrerLanceurCheckBox.TabIndex = 8
        Me.DemarrerLanceurCheckBox.Text = "Démarrer le lanceur"
        Me.DemarrerLanceurCheckBox.UseVisualStyleBackColor = False
        '
        'BrivorioAJour
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.panel_background
        Me.Controls.Add(Me.DemarrerLanceurCheckBox)
        Me.Controls.Add(Me.DemarrerServeurCheckBox)
        Me.Controls.Add(Me.LanceurVersionLabel)
        Me.Controls.Add(Me.ServeurVersionLabel)
        Me.Controls.Add(Me.AJourMessage)
        Me.Name = "BrivorioAJour"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents AJourMessage As System.Windows.Forms.Label
    Friend WithEvents ServeurVersionLabel As System.Windows.Forms.Label
    Friend WithEvents LanceurVersionLabel As System.Windows.Forms.Label
    Friend WithEvents DemarrerServeurCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DemarrerLanceurCheckBox As System.Windows.Forms.CheckBox
End Class
