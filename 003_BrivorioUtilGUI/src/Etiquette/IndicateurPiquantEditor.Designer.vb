Namespace Etiquette
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IndicateurPiquantEditor
  Inherits Editor

  'IndicateurPiquantEditor remplace la méthode Dispose pour nettoyer la liste des composants.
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

  'Requise par le Concepteur Windows Forms
  Private components As System.ComponentModel.IContainer

  'REMARQUE : la procédure suivante est requise par le Concepteur Windows Forms
  'Elle peut être modifiée à l'aide du Concepteur Windows Forms.  
  'Ne la modifiez pas à l'aide de l'éditeur de code.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IndicateurPiquantEditor))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.AlignmentComboBox = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OrientationComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ResetImageButton = New IconButton()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.ImageLabel = New System.Windows.Forms.Label()
        Me.BrowseImageDialog = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ResetImageButton)
        Me.GroupBox1.Controls.Add(Me.BrowseButton)
        Me.GroupBox1.Controls.Add(Me.ImageLabel)
        Me.GroupBox1.Controls.Add(Me.AlignmentComboBox)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.OrientationComboBox)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(300, 116)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Indicateur Piquant"
        '
        'AlignmentComboBox
        '
        Me.AlignmentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AlignmentComboBox.FormattingEnabled = True
        Me.AlignmentComboBox.Location = New System.Drawing.Point(139, 51)
        Me.AlignmentComboBox.Name = "AlignmentComboBox"
        Me.AlignmentComboBox.Size = New System.Drawing.Size(155, 24)
        Me.AlignmentComboBox.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Alignement:"
        '
        'OrientationComboBox
        '
        Me.OrientationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OrientationComboBox.FormattingEnabled = True
        Me.OrientationComboBox.Location = New System.Drawing.Point(139, 21)
        Me.OrientationComboBox.Name = "OrientationComboBox"
        Me.OrientationComboBox.Size = New System.Drawing.Size(155, 24)
        Me.OrientationComboBox.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Orientation:"
        '
        'ResetImageButton
        '
        Me.ResetImageButton.BackgroundImage = CType(resources.GetObject("ResetImageButton.BackgroundImage"), System.Drawing.Image)
        Me.ResetImageButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ResetImageButton.Icon = IconButton.IconImage.Reset
        Me.ResetImageButton.Location = New System.Drawing.Point(270, 81)
        Me.ResetImageButton.Name = "ResetImageButton"
        Me.ResetImageButton.Size = New System.Drawing.Size(25, 25)
        Me.ResetImageButton.TabIndex = 9
        Me.ResetImageButton.UseVisualStyleBackColor = True
        '
        'BrowseButton
        '
        Me.BrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrowseButton.Location = New System.Drawing.Point(139, 81)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.Size = New System.Drawing.Size(125, 25)
        Me.BrowseButton.TabIndex = 8
        Me.BrowseButton.Text = "Parcourir..."
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'ImageLabel
        '
        Me.ImageLabel.AutoSize = True
        Me.ImageLabel.Location = New System.Drawing.Point(7, 85)
        Me.ImageLabel.Name = "ImageLabel"
        Me.ImageLabel.Size = New System.Drawing.Size(50, 17)
        Me.ImageLabel.TabIndex = 7
        Me.ImageLabel.Text = "Image:"
        '
        'BrowseImageDialog
        '
        Me.BrowseImageDialog.Filter = "Image Files|*.jpg;*.jpeg;*.png;*.gif;*.tif|All files|*.*"
        '
        'IndicateurPiquantEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "IndicateurPiquantEditor"
        Me.Size = New System.Drawing.Size(300, 116)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents OrientationComboBox As System.Windows.Forms.ComboBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents AlignmentComboBox As System.Windows.Forms.ComboBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents ResetImageButton As IconButton
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents ImageLabel As System.Windows.Forms.Label
    Friend WithEvents BrowseImageDialog As System.Windows.Forms.OpenFileDialog

  End Class
End Namespace
