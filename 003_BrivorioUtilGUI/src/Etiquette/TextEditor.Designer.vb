Namespace Etiquette
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextEditor
    Inherits Editor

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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.AutoLineHeightCheckBox = New System.Windows.Forms.CheckBox()
        Me.LineHeightNum = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.FontFamilyComboBox = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.AllCapsCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ColorPicker = New Brivorio.Util.GUI.ColorPicker()
        Me.ReduceFontSizeCheckBox = New System.Windows.Forms.CheckBox()
        Me.ItalicCheckBox = New System.Windows.Forms.CheckBox()
        Me.BoldCheckBox = New System.Windows.Forms.CheckBox()
        Me.AlignmentComboBox = New System.Windows.Forms.ComboBox()
        Me.FontSizeNum = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.LineHeightNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FontSizeNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.AutoLineHeightCheckBox)
        Me.GroupBox1.Controls.Add(Me.LineHeightNum)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.FontFamilyComboBox)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.AllCapsCheckBox)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ColorPicker)
        Me.GroupBox1.Controls.Add(Me.ReduceFontSizeCheckBox)
        Me.GroupBox1.Controls.Add(Me.ItalicCheckBox)
        Me.GroupBox1.Controls.Add(Me.BoldCheckBox)
        Me.GroupBox1.Controls.Add(Me.AlignmentComboBox)
        Me.GroupBox1.Controls.Add(Me.FontSizeNum)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(294, 259)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Texte"
        '
        'AutoLineHeightCheckBox
        '
        Me.AutoLineHeightCheckBox.AutoSize = True
        Me.AutoLineHeightCheckBox.Location = New System.Drawing.Point(270, 108)
        Me.AutoLineHeightCheckBox.Name = "AutoLineHeightCheckBox"
        Me.AutoLineHeightCheckBox.Size = New System.Drawing.Size(18, 17)
        Me.AutoLineHeightCheckBox.TabIndex = 16
        Me.AutoLineHeightCheckBox.UseVisualStyleBackColor = True
        '
        'LineHeightNum
        '
        Me.LineHeightNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineHeightNum.DecimalPlaces = 1
        Me.LineHeightNum.Location = New System.Drawing.Point(202, 106)
        Me.LineHeightNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.LineHeightNum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LineHeightNum.Name = "LineHeightNum"
        Me.LineHeightNum.Size = New System.Drawing.Size(62, 22)
        Me.LineHeightNum.TabIndex = 15
        Me.LineHeightNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 108)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(167, 17)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Distance entre les lignes:"
        '
        'FontFamilyComboBox
        '
        Me.FontFamilyComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FontFamilyComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FontFamilyComboBox.FormattingEnabled = True
        Me.FontFamilyComboBox.Location = New System.Drawing.Point(84, 21)
        Me.FontFamilyComboBox.Name = "FontFamilyComboBox"
        Me.FontFamilyComboBox.Size = New System.Drawing.Size(204, 24)
        Me.FontFamilyComboBox.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 17)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Police:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 17)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "En:"
        '
        'AllCapsCheckBox
        '
        Me.AllCapsCheckBox.AutoSize = True
        Me.AllCapsCheckBox.Location = New System.Drawing.Point(188, 51)
        Me.AllCapsCheckBox.Name = "AllCapsCheckBox"
        Me.AllCapsCheckBox.Size = New System.Drawing.Size(100, 21)
        Me.AllCapsCheckBox.TabIndex = 10
        Me.AllCapsCheckBox.Text = "Majuscules"
        Me.AllCapsCheckBox.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 171)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(115, 17)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Couleur du texte:"
        '
        'ColorPicker
        '
        Me.ColorPicker.Color = System.Drawing.Color.Transparent
        Me.ColorPicker.InitialColor = System.Drawing.Color.Transparent
        Me.ColorPicker.Location = New System.Drawing.Point(138, 164)
        Me.ColorPicker.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ColorPicker.Name = "ColorPicker"
        Me.ColorPicker.Opacity = False
        Me.ColorPicker.Size = New System.Drawing.Size(150, 31)
        Me.ColorPicker.TabIndex = 8
        '
        'ReduceFontSizeCheckBox
        '
        Me.ReduceFontSizeCheckBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReduceFontSizeCheckBox.Location = New System.Drawing.Point(6, 199)
        Me.ReduceFontSizeCheckBox.Name = "ReduceFontSizeCheckBox"
        Me.ReduceFontSizeCheckBox.Size = New System.Drawing.Size(282, 48)
        Me.ReduceFontSizeCheckBox.TabIndex = 7
        Me.ReduceFontSizeCheckBox.Text = "Réduire la taille de la police pour faire entrer tout le texte"
        Me.ReduceFontSizeCheckBox.UseVisualStyleBackColor = True
        '
        'ItalicCheckBox
        '
        Me.ItalicCheckBox.AutoSize = True
        Me.ItalicCheckBox.Location = New System.Drawing.Point(107, 51)
        Me.ItalicCheckBox.Name = "ItalicCheckBox"
        Me.ItalicCheckBox.Size = New System.Drawing.Size(75, 21)
        Me.ItalicCheckBox.TabIndex = 6
        Me.ItalicCheckBox.Text = "Italique"
        Me.ItalicCheckBox.UseVisualStyleBackColor = True
        '
        'BoldCheckBox
        '
        Me.BoldCheckBox.AutoSize = True
        Me.BoldCheckBox.Location = New System.Drawing.Point(40, 51)
        Me.BoldCheckBox.Name = "BoldCheckBox"
        Me.BoldCheckBox.Size = New System.Drawing.Size(61, 21)
        Me.BoldCheckBox.TabIndex = 5
        Me.BoldCheckBox.Text = "Gras"
        Me.BoldCheckBox.UseVisualStyleBackColor = True
        '
        'AlignmentComboBox
        '
        Me.AlignmentComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AlignmentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AlignmentComboBox.FormattingEnabled = True
        Me.AlignmentComboBox.Location = New System.Drawing.Point(167, 134)
        Me.AlignmentComboBox.Name = "AlignmentComboBox"
        Me.AlignmentComboBox.Size = New System.Drawing.Size(121, 24)
        Me.AlignmentComboBox.TabIndex = 4
        '
        'FontSizeNum
        '
        Me.FontSizeNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FontSizeNum.DecimalPlaces = 1
        Me.FontSizeNum.Location = New System.Drawing.Point(202, 78)
        Me.FontSizeNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.FontSizeNum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FontSizeNum.Name = "FontSizeNum"
        Me.FontSizeNum.Size = New System.Drawing.Size(86, 22)
        Me.FontSizeNum.TabIndex = 3
        Me.FontSizeNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Alignement:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Taille de la police:"
        '
        'TextEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "TextEditor"
        Me.Size = New System.Drawing.Size(300, 265)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.LineHeightNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FontSizeNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AlignmentComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FontSizeNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents ItalicCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents BoldCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ReduceFontSizeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ColorPicker As Brivorio.Util.GUI.ColorPicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents AllCapsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FontFamilyComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents AutoLineHeightCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LineHeightNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label

End Class
End Namespace
