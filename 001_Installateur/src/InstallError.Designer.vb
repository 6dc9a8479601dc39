<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InstallError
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
        Me.ErrorTitle = New System.Windows.Forms.Label()
        Me.DemarrerServeurCheckBox = New System.Windows.Forms.CheckBox()
        Me.ErrorTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'ErrorTitle
        '
        Me.ErrorTitle.BackColor = System.Drawing.Color.Transparent
        Me.ErrorTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErrorTitle.ForeColor = System.Drawing.Color.Black
        Me.ErrorTitle.Location = New System.Drawing.Point(100, 88)
        Me.ErrorTitle.Margin = New System.Windows.Forms.Padding(100, 100, 0, 0)
        Me.ErrorTitle.Name = "ErrorTitle"
        Me.ErrorTitle.Size = New System.Drawing.Size(543, 79)
        Me.ErrorTitle.TabIndex = 4
        Me.ErrorTitle.Text = "Une erreur est survenue durant l'installation"
        '
        'DemarrerServeurCheckBox
        '
        Me.DemarrerServeurCheckBox.AutoSize = True
        Me.DemarrerServeurCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.DemarrerServeurCheckBox.Location = New System.Drawing.Point(106, 341)
        Me.DemarrerServeurCheckBox.Name = "DemarrerServeurCheckBox"
        Me.DemarrerServeurCheckBox.Size = New System.Drawing.Size(220, 21)
        Me.DemarrerServeurCheckBox.TabIndex = 7
        Me.DemarrerServeurCheckBox.Text = "Redémarrer le serveur central"
        Me.DemarrerServeurCheckBox.UseVisualStyleBackColor = False
        '
        'ErrorTextBox
        '
        Me.ErrorTextBox.Location = New System.Drawing.Point(106, 183)
        Me.ErrorTextBox.Multiline = True
        Me.ErrorTextBox.Name = "ErrorTextBox"
        Me.ErrorTextBox.ReadOnly = True
        Me.ErrorTextBox.Size = New System.Drawing.Size(552, 115)
        Me.ErrorTextBox.TabIndex = 8
        '
        'InstallError
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.panel_background
        Me.Controls.Add(Me.ErrorTextBox)
        Me.Controls.Add(Me.DemarrerServeurCheckBox)
        Me.Controls.Add(Me.ErrorTitle)
        Me.Name = "InstallError"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ErrorTitle As System.Windows.Forms.Label
    Friend WithEvents DemarrerServeurCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ErrorTextBox As System.Windows.Forms.TextBox

End Class
