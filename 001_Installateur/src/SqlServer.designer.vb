<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SqlServer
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NewRadioButton = New System.Windows.Forms.RadioButton()
        Me.ExistingRadioButton = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(100, 83)
        Me.Label1.Margin = New System.Windows.Forms.Padding(100, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(398, 32)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Base de données SQL Server:"
        '
        'NewRadioButton
        '
        Me.NewRadioButton.AutoSize = True
        Me.NewRadioButton.BackColor = System.Drawing.Color.Transparent
        Me.NewRadioButton.Checked = True
        Me.NewRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewRadioButton.Location = New System.Drawing.Point(106, 175)
        Me.NewRadioButton.Name = "NewRadioButton"
        Me.NewRadioButton.Size = New System.Drawing.Size(294, 29)
        Me.NewRadioButton.TabIndex = 7
        Me.NewRadioButton.TabStop = True
        Me.NewRadioButton.Text = "Installer une nouvelle instance"
        Me.NewRadioButton.UseVisualStyleBackColor = False
        '
        'ExistingRadioButton
        '
        Me.ExistingRadioButton.AutoSize = True
        Me.ExistingRadioButton.BackColor = System.Drawing.Color.Transparent
        Me.ExistingRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExistingRadioButton.Location = New System.Drawing.Point(106, 232)
        Me.ExistingRadioButton.Name = "ExistingRadioButton"
        Me.ExistingRadioButton.Size = New System.Drawing.Size(376, 29)
        Me.ExistingRadioButton.TabIndex = 8
        Me.ExistingRadioButton.Text = "Sélectionner une instance déjà installée"
        Me.ExistingRadioButton.UseVisualStyleBackColor = False
        '
        'SqlServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.Installateur.My.Resources.Resources.panel_background
        Me.Controls.Add(Me.ExistingRadioButton)
        Me.Controls.Add(Me.NewRadioButton)
        Me.Controls.Add(Me.Label1)
        Me.Name = "SqlServer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents NewRadioButton As RadioButton
    Friend WithEvents ExistingRadioButton As RadioButton
End Class
