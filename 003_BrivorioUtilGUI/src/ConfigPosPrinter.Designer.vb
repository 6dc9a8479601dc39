<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigPosPrinter
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigPosPrinter))
        Me.SelectExtension = New Brivorio.Util.GUI.ConfigControls.SelectExtensionWithConfig()
        Me.EnabledCheckBox = New Brivorio.Util.GUI.ConfigControls.ConfigKeyCheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SelectExtension
        '
        Me.SelectExtension.Key = Nothing
        Me.SelectExtension.Location = New System.Drawing.Point(10, 33)
        Me.SelectExtension.Name = "SelectExtension"
        Me.SelectExtension.Size = New System.Drawing.Size(404, 271)
        Me.SelectExtension.SuperType = GetType(Brivorio.Extensions.ExtensionBase)
        Me.SelectExtension.TabIndex = 0
        Me.SelectExtension.Value = resources.GetObject("SelectExtension.Value")
        '
        'EnabledCheckBox
        '
        Me.EnabledCheckBox.Key = Nothing
        Me.EnabledCheckBox.Location = New System.Drawing.Point(268, 10)
        Me.EnabledCheckBox.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.EnabledCheckBox.Name = "EnabledCheckBox"
        Me.EnabledCheckBox.Size = New System.Drawing.Size(146, 18)
        Me.EnabledCheckBox.TabIndex = 1
        Me.EnabledCheckBox.Text = "Activer l'imprimante POS"
        Me.EnabledCheckBox.Value = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 14)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Pilote de l'imprimante POS:"
        '
        'ConfigPosPrinter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(423, 317)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.EnabledCheckBox)
        Me.Controls.Add(Me.SelectExtension)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "ConfigPosPrinter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SelectExtension As Brivorio.Util.GUI.ConfigControls.SelectExtensionWithConfig
    Friend WithEvents EnabledCheckBox As Brivorio.Util.GUI.ConfigControls.ConfigKeyCheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
