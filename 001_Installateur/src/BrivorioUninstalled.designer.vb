<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BrivorioUninstalled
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
        Me.LanceurVersionLabel = New System.Windows.Forms.Label()
        Me.ServeurVersionLabel = New System.Windows.Forms.Label()
        Me.AJourMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LanceurVersionLabel
        '
        Me.LanceurVersionLabel.AutoSize = True
        Me.LanceurVersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.LanceurVersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LanceurVersionLabel.ForeColor = System.Drawing.Color.Black
        Me.LanceurVersionLabel.Location = New System.Drawing.Point(82, 225)
        Me.LanceurVersionLabel.Margin = New System.Windows.Forms.Padding(100, 0, 0, 0)
        Me.LanceurVersionLabel.Name = "LanceurVersionLabel"
        Me.LanceurVersionLabel.Size = New System.Drawing.Size(83, 25)
        Me.LanceurVersionLabel.TabIndex = 11
        Me.LanceurVersionLabel.Text = "Lanceur"
        '
        'ServeurVersionLabel
        '
        Me.ServeurVersionLabel.AutoSize = True
        Me.ServeurVersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.ServeurVersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ServeurVersionLabel.ForeColor = System.Drawing.Color.Black
        Me.ServeurVersionLabel.Location = New System.Drawing.Point(83, 190)
        Me.ServeurVersionLabel.Margin = New System.Windows.Forms.Padding(100, 0, 0, 10)
        Me.ServeurVersionLabel.Name = "ServeurVersionLabel"
        Me.ServeurVersionLabel.Size = New System.Drawing.Size(81, 25)
        Me.ServeurVersionLabel.TabIndex = 10
        Me.ServeurVersionLabel.Text = "Serveur"
        '
        'AJourMessage
        '
        Me.AJourMessage.AutoSize = True
        Me.AJourMessage.BackColor = System.Drawing.Color.Transparent
        Me.AJourMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AJourMessage.ForeColor = System.Drawing.Color.Black
        Me.AJourMessage.Location = New System.Drawing.Point(82, 68)
        Me.AJourMessage.Margin = New System.Windows.Forms.Padding(100, 100, 0, 0)
        Me.AJourMessage.Name = "AJourMessage"
        Me.AJourMessage.Size = New System.Drawing.Size(431, 72)
        Me.AJourMessage.TabIndex = 9
        Me.AJourMessage.Text = "Les composantes suivantes ont" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "été désinstal" &
    "lées:"
        '
        'BrivorioUninstalled
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.panel_background
        Me.Controls.Add(Me.LanceurVersionLabel)
        Me.Controls.Add(Me.ServeurVersionLabel)
        Me.Controls.Add(Me.AJourMessage)
        Me.Name = "BrivorioUninstalled"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LanceurVersionLabel As Label
    Friend WithEvents ServeurVersionLabel As Label
    Friend WithEvents AJourMessage As Label
End Class
