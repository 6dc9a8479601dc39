Partial Class ValeurNutritiveDialogSelectConversionFactor
    Inherits System.Windows.Forms.Form

    Friend WithEvents ValueFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents ValueFromUnit As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFrom As System.Windows.Forms.Label
    Friend WithEvents Selectionner As System.Windows.Forms.Button
    Friend WithEvents Annuler As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ValueTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents ValueToUnit As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTo As System.Windows.Forms.Label

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Private Sub InitializeComponent()
        Me.ValueFrom = New System.Windows.Forms.NumericUpDown()
        Me.ValueFromUnit = New System.Windows.Forms.ComboBox()
        Me.LabelFrom = New System.Windows.Forms.Label()
        Me.Selectionner = New System.Windows.Forms.Button()
        Me.Annuler = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ValueTo = New System.Windows.Forms.NumericUpDown()
        Me.ValueToUnit = New System.Windows.Forms.ComboBox()
        Me.LabelTo = New System.Windows.Forms.Label()
        CType(Me.ValueFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.ValueTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ValueFrom
        '
        Me.ValueFrom.Location = New System.Drawing.Point(8, 8)
        Me.ValueFrom.Name = "ValueFrom"
        Me.ValueFrom.Size = New System.Drawing.Size(80, 20)
        Me.ValueFrom.TabIndex = 0
        Me.ValueFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ValueFromUnit
        '
        Me.ValueFromUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ValueFromUnit.FormattingEnabled = True
        Me.ValueFromUnit.Location = New System.Drawing.Point(94, 7)
        Me.ValueFromUnit.Name = "ValueFromUnit"
        Me.ValueFromUnit.Size = New System.Drawing.Size(70, 21)
        Me.ValueFromUnit.TabIndex = 1
        '
        'LabelFrom
        '
        Me.LabelFrom.AutoSize = True
        Me.LabelFrom.Location = New System.Drawing.Point(170, 10)
        Me.LabelFrom.Name = "LabelFrom"
        Me.LabelFrom.Size = New System.Drawing.Size(26, 13)
        Me.LabelFrom.TabIndex = 2
        Me.LabelFrom.Text = "de ''"
        '
        'Selectionner
        '
        Me.Selectionner.Location = New System.Drawing.Point(311, 106)
        Me.Selectionner.Name = "Selectionner"
        Me.Selectionner.Size = New System.Drawing.Size(124, 23)
        Me.Selectionner.TabIndex = 5
        Me.Selectionner.Text = "Sélectionner"
        Me.Selectionner.UseVisualStyleBackColor = True
        '
        'Annuler
        '
        Me.Annuler.Location = New System.Drawing.Point(441, 106)
        Me.Annuler.Name = "Annuler"
        Me.Annuler.Size = New System.Drawing.Size(124, 23)
        Me.Annuler.TabIndex = 6
        Me.Annuler.Text = "Annuler"
        Me.Annuler.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.ValueTo)
        Me.Panel1.Controls.Add(Me.ValueToUnit)
        Me.Panel1.Controls.Add(Me.LabelTo)
        Me.Panel1.Controls.Add(Me.ValueFrom)
        Me.Panel1.Controls.Add(Me.ValueFromUnit)
        Me.Panel1.Controls.Add(Me.LabelFrom)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(552, 88)
        Me.Panel1.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "correspond à"
        '
        'ValueTo
        '
        Me.ValueTo.Location = New System.Drawing.Point(8, 59)
        Me.ValueTo.Name = "ValueTo"
        Me.ValueTo.Size = New System.Drawing.Size(80, 20)
        Me.ValueTo.TabIndex = 3
        Me.ValueTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ValueToUnit
        '
        Me.ValueToUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ValueToUnit.FormattingEnabled = True
        Me.ValueToUnit.Location = New System.Drawing.Point(94, 58)
        Me.ValueToUnit.Name = "ValueToUnit"
        Me.ValueToUnit.Size = New System.Drawing.Size(70, 21)
        Me.ValueToUnit.TabIndex = 4
        '
        'LabelTo
        '
        Me.LabelTo.AutoSize = True
        Me.LabelTo.Location = New System.Drawing.Point(170, 61)
        Me.LabelTo.Name = "LabelTo"
        Me.LabelTo.Size = New System.Drawing.Size(26, 13)
        Me.LabelTo.TabIndex = 5
        Me.LabelTo.Text = "de ''"
        '
        'ValeurNutritiveDialogSelectConversionFactor
        '
        Me.ClientSize = New System.Drawing.Size(572, 137)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Annuler)
        Me.Controls.Add(Me.Selectionner)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ValeurNutritiveDialogSelectConversionFactor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.ValueFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.ValueTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
