Namespace Etiquette
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageEditor
    Inherits Editor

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

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Control Designer
    'It can be modified using the Control Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImageEditor))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FailByDefaultCheckBox = New System.Windows.Forms.CheckBox()
        Me.SourceComboBox = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.ImageLabel = New System.Windows.Forms.Label()
        Me.BrowseImageDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ClearButton = New Brivorio.Util.GUI.IconButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ClearButton)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.FailByDefaultCheckBox)
        Me.GroupBox1.Controls.Add(Me.SourceComboBox)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.BrowseButton)
        Me.GroupBox1.Controls.Add(Me.ImageLabel)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(300, 113)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Image"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Échouer pas défaut:"
        '
        'FailByDefaultCheckBox
        '
        Me.FailByDefaultCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FailByDefaultCheckBox.AutoSize = True
        Me.FailByDefaultCheckBox.Location = New System.Drawing.Point(276, 83)
        Me.FailByDefaultCheckBox.Name = "FailByDefaultCheckBox"
        Me.FailByDefaultCheckBox.Size = New System.Drawing.Size(18, 17)
        Me.FailByDefaultCheckBox.TabIndex = 1
        Me.FailByDefaultCheckBox.UseVisualStyleBackColor = True
        '
        'SourceComboBox
        '
        Me.SourceComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SourceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SourceComboBox.FormattingEnabled = True
        Me.SourceComboBox.Location = New System.Drawing.Point(106, 21)
        Me.SourceComboBox.Name = "SourceComboBox"
        Me.SourceComboBox.Size = New System.Drawing.Size(188, 24)
        Me.SourceComboBox.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Source:"
        '
        'BrowseButton
        '
        Me.BrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrowseButton.Location = New System.Drawing.Point(138, 51)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.Size = New System.Drawing.Size(125, 25)
        Me.BrowseButton.TabIndex = 2
        Me.BrowseButton.Text = "Parcourir..."
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'ImageLabel
        '
        Me.ImageLabel.AutoSize = True
        Me.ImageLabel.Location = New System.Drawing.Point(6, 55)
        Me.ImageLabel.Name = "ImageLabel"
        Me.ImageLabel.Size = New System.Drawing.Size(50, 17)
        Me.ImageLabel.TabIndex = 1
        Me.ImageLabel.Text = "Image:"
        '
        'BrowseImageDialog
        '
        Me.BrowseImageDialog.Filter = "Image Files|*.jpg;*.jpeg;*.png;*.gif;*.tif|All files|*.*"
        '
        'ClearButton
        '
        Me.ClearButton.BackgroundImage = CType(resources.GetObject("ClearButton.BackgroundImage"), System.Drawing.Image)
        Me.ClearButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClearButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.Delete
        Me.ClearButton.Location = New System.Drawing.Point(269, 51)
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.Size = New System.Drawing.Size(25, 25)
        Me.ClearButton.TabIndex = 6
        Me.ClearButton.UseVisualStyleBackColor = True
        '
        'ImageComponentEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ImageComponentEditor"
        Me.Size = New System.Drawing.Size(300, 113)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents ImageLabel As System.Windows.Forms.Label
    Friend WithEvents SourceComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BrowseImageDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FailByDefaultCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ClearButton As IconButton
End Class
End Namespace
