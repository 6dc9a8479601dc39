Partial Class Authentification
    Inherits NumericInputDialog

    Private Sub InitializeComponent()
        Me.AnnulerButton = New System.Windows.Forms.Button()
        Me.AuthentificationButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'AnnulerButton
        '
        Me.AnnulerButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AnnulerButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.AnnulerButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnnulerButton.Location = New System.Drawing.Point(12, 370)
        Me.AnnulerButton.Name = "AnnulerButton"
        Me.AnnulerButton.Size = New System.Drawing.Size(134, 48)
        Me.AnnulerButton.TabIndex = 18
        Me.AnnulerButton.Text = "Annuler"
        '
        'AuthentificationButton
        '
        Me.AuthentificationButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.AuthentificationButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AuthentificationButton.Location = New System.Drawing.Point(152, 370)
        Me.AuthentificationButton.Name = "AuthentificationButton"
        Me.AuthentificationButton.Size = New System.Drawing.Size(136, 48)
        Me.AuthentificationButton.TabIndex = 17
        Me.AuthentificationButton.Text = "Authentifier"
        '
        'Authentification
        '
        Me.AcceptButton = Me.AuthentificationButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.CancelButton = Me.AnnulerButton
        Me.ClientSize = New System.Drawing.Size(300, 430)
        Me.Controls.Add(Me.AnnulerButton)
        Me.Controls.Add(Me.AuthentificationButton)
        Me.Name = "Authentification"
        Me.Controls.SetChildIndex(Me.AuthentificationButton, 0)
        Me.Controls.SetChildIndex(Me.AnnulerButton, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Protected WithEvents AnnulerButton As System.Windows.Forms.Button
    Protected WithEvents AuthentificationButton As System.Windows.Forms.Button
End Class
