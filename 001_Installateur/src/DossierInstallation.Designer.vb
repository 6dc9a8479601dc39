<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DossierInstallation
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
        Me.DossierInstallationTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ParcourirButton = New System.Windows.Forms.Button()
        Me.DossierInstallationDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'DossierInstallationTextBox
        '
        Me.DossierInstallationTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DossierInstallationTextBox.Location = New System.Drawing.Point(106, 196)
        Me.DossierInstallationTextBox.Margin = New System.Windows.Forms.Padding(100, 3, 3, 3)
        Me.DossierInstallationTextBox.Name = "DossierInstallationTextBox"
        Me.DossierInstallationTextBox.Size = New System.Drawing.Size(454, 30)
        Me.DossierInstallationTextBox.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(100, 74)
        Me.Label1.Margin = New System.Windows.Forms.Padding(100, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(492, 32)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Sélectionnez un dossier d'installation:"
        '
        'ParcourirButton
        '
        Me.ParcourirButton.Location = New System.Drawing.Point(566, 196)
        Me.ParcourirButton.Name = "ParcourirButton"
        Me.ParcourirButton.Size = New System.Drawing.Size(98, 30)
        Me.ParcourirButton.TabIndex = 5
        Me.ParcourirButton.Text = "Parcourir..."
        Me.ParcourirButton.UseVisualStyleBackColor = True
        '
        'DossierInstallation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.panel_background
        Me.Controls.Add(Me.ParcourirButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DossierInstallationTextBox)
        Me.Name = "DossierInstallation"
        Me.Controls.SetChildIndex(Me.DossierInstallationTextBox, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.ParcourirButton, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DossierInstallationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ParcourirButton As System.Windows.Forms.Button
    Friend WithEvents DossierInstallationDialog As System.Windows.Forms.FolderBrowserDialog

End Class
