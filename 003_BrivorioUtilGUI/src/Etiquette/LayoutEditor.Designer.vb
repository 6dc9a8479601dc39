Namespace Etiquette
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LayoutEditor
    Inherits Editor

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.AutoHeightCheckBox = New System.Windows.Forms.CheckBox()
        Me.AutoWidthCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RotationAngleNum = New System.Windows.Forms.NumericUpDown()
        Me.HeightNum = New System.Windows.Forms.NumericUpDown()
        Me.WidthNum = New System.Windows.Forms.NumericUpDown()
        Me.PosYNum = New System.Windows.Forms.NumericUpDown()
        Me.PosXNum = New System.Windows.Forms.NumericUpDown()
        Me.AutoToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.RotationAngleNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HeightNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WidthNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PosYNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PosXNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.AutoHeightCheckBox)
        Me.GroupBox1.Controls.Add(Me.AutoWidthCheckBox)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.RotationAngleNum)
        Me.GroupBox1.Controls.Add(Me.HeightNum)
        Me.GroupBox1.Controls.Add(Me.WidthNum)
        Me.GroupBox1.Controls.Add(Me.PosYNum)
        Me.GroupBox1.Controls.Add(Me.PosXNum)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(294, 165)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Mise en page"
        '
        'AutoHeightCheckBox
        '
        Me.AutoHeightCheckBox.AutoSize = True
        Me.AutoHeightCheckBox.Location = New System.Drawing.Point(270, 108)
        Me.AutoHeightCheckBox.Name = "AutoHeightCheckBox"
        Me.AutoHeightCheckBox.Size = New System.Drawing.Size(18, 17)
        Me.AutoHeightCheckBox.TabIndex = 15
        Me.AutoToolTip.SetToolTip(Me.AutoHeightCheckBox, "Hauteur automatique")
        Me.AutoHeightCheckBox.UseVisualStyleBackColor = True
        '
        'AutoWidthCheckBox
        '
        Me.AutoWidthCheckBox.AutoSize = True
        Me.AutoWidthCheckBox.Location = New System.Drawing.Point(270, 80)
        Me.AutoWidthCheckBox.Name = "AutoWidthCheckBox"
        Me.AutoWidthCheckBox.Size = New System.Drawing.Size(18, 17)
        Me.AutoWidthCheckBox.TabIndex = 1
        Me.AutoToolTip.SetToolTip(Me.AutoWidthCheckBox, "Largeur automatique")
        Me.AutoWidthCheckBox.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 17)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Angle de rotation:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 17)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Hauteur:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 17)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Largeur:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 17)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Position en Y:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 17)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Position en X:"
        '
        'RotationAngleNum
        '
        Me.RotationAngleNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RotationAngleNum.Location = New System.Drawing.Point(202, 133)
        Me.RotationAngleNum.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.RotationAngleNum.Name = "RotationAngleNum"
        Me.RotationAngleNum.Size = New System.Drawing.Size(86, 22)
        Me.RotationAngleNum.TabIndex = 7
        '
        'HeightNum
        '
        Me.HeightNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeightNum.Location = New System.Drawing.Point(202, 105)
        Me.HeightNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.HeightNum.Name = "HeightNum"
        Me.HeightNum.Size = New System.Drawing.Size(62, 22)
        Me.HeightNum.TabIndex = 6
        '
        'WidthNum
        '
        Me.WidthNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WidthNum.Location = New System.Drawing.Point(202, 77)
        Me.WidthNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.WidthNum.Name = "WidthNum"
        Me.WidthNum.Size = New System.Drawing.Size(62, 22)
        Me.WidthNum.TabIndex = 5
        '
        'PosYNum
        '
        Me.PosYNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PosYNum.Location = New System.Drawing.Point(202, 49)
        Me.PosYNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.PosYNum.Name = "PosYNum"
        Me.PosYNum.Size = New System.Drawing.Size(86, 22)
        Me.PosYNum.TabIndex = 4
        '
        'PosXNum
        '
        Me.PosXNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PosXNum.Location = New System.Drawing.Point(202, 21)
        Me.PosXNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.PosXNum.Name = "PosXNum"
        Me.PosXNum.Size = New System.Drawing.Size(86, 22)
        Me.PosXNum.TabIndex = 3
        '
        'LayoutEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "LayoutEditor"
        Me.Size = New System.Drawing.Size(300, 171)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.RotationAngleNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HeightNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WidthNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PosYNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PosXNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PosXNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents PosYNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents RotationAngleNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents HeightNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents WidthNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AutoHeightCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AutoWidthCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AutoToolTip As System.Windows.Forms.ToolTip

End Class
End Namespace
