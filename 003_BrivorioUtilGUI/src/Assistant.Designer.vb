<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Assistant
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
        Me.FlowButtonsPanel = New System.Windows.Forms.Panel()
        Me.PreviousButton = New System.Windows.Forms.Button()
        Me.NextButton = New System.Windows.Forms.Button()
        Me.FlowButtonsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowButtonsPanel
        '
        Me.FlowButtonsPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowButtonsPanel.BackColor = System.Drawing.Color.White
        Me.FlowButtonsPanel.Controls.Add(Me.PreviousButton)
        Me.FlowButtonsPanel.Controls.Add(Me.NextButton)
        Me.FlowButtonsPanel.Location = New System.Drawing.Point(0, 0)
        Me.FlowButtonsPanel.Name = "FlowButtonsPanel"
        Me.FlowButtonsPanel.Size = New System.Drawing.Size(297, 65)
        Me.FlowButtonsPanel.TabIndex = 1
        '
        'PreviousButton
        '
        Me.PreviousButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PreviousButton.Location = New System.Drawing.Point(15, 24)
        Me.PreviousButton.Margin = New System.Windows.Forms.Padding(10)
        Me.PreviousButton.Name = "PreviousButton"
        Me.PreviousButton.Size = New System.Drawing.Size(126, 31)
        Me.PreviousButton.TabIndex = 2
        Me.PreviousButton.Text = "< Précédent"
        Me.PreviousButton.UseVisualStyleBackColor = True
        '
        'NextButton
        '
        Me.NextButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NextButton.Location = New System.Drawing.Point(161, 24)
        Me.NextButton.Margin = New System.Windows.Forms.Padding(10)
        Me.NextButton.Name = "NextButton"
        Me.NextButton.Size = New System.Drawing.Size(126, 31)
        Me.NextButton.TabIndex = 1
        Me.NextButton.Text = "Suivant >"
        Me.NextButton.UseVisualStyleBackColor = True
        '
        'Assistant
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(297, 65)
        Me.Controls.Add(Me.FlowButtonsPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Assistant"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.FlowButtonsPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FlowButtonsPanel As System.Windows.Forms.Panel
    Public WithEvents PreviousButton As System.Windows.Forms.Button
    Public WithEvents NextButton As System.Windows.Forms.Button

End Class
