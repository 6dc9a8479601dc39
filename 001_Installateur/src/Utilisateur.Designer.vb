<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Utilisateur
    Inherits Brivorio.Util.GUI.AssistantPanel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NomTextBox = New System.Windows.Forms.TextBox()
        Me.NumeroTextBox = New System.Windows.Forms.TextBox()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        Dim font As New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!)
        Me.Label1.Location = New System.Drawing.Point(100, 84)
        Me.Label1.Text = "Premier utilisateur:"
        Me.Controls.Add(Me.Label1)
        For Each row In {Tuple.Create("Nom:", Me.NomTextBox), Tuple.Create("Numéro:", Me.NumeroTextBox), Tuple.Create("Mot de passe:", Me.PasswordTextBox)}
            Dim top = 161 + Me.Controls.Count \ 2 * 36
            Me.Controls.Add(New System.Windows.Forms.Label With {.AutoSize = True, .BackColor = System.Drawing.Color.Transparent, .Font = font, .Location = New System.Drawing.Point(101, top), .Text = row.Item1})
            row.Item2.Font = font
            row.Item2.Location = New System.Drawing.Point(388, top - 3)
            row.Item2.Size = New System.Drawing.Size(233, 30)
            Me.Controls.Add(row.Item2)
        Next
        Me.PasswordTextBox.UseSystemPasswordChar = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.panel_background
        Me.Name = "Utilisateur"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NomTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NumeroTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
End Class
