Namespace Etiquette
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BorderEditor
    Inherits Editor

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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BorderColorPicker = New Brivorio.Util.GUI.ColorPicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BackgroundColorPicker = New Brivorio.Util.GUI.ColorPicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BottomNum = New System.Windows.Forms.NumericUpDown()
        Me.TopNum = New System.Windows.Forms.NumericUpDown()
        Me.RightNum = New System.Windows.Forms.NumericUpDown()
        Me.LeftNum = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.BottomNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.BottomNum)
        Me.GroupBox1.Controls.Add(Me.TopNum)
        Me.GroupBox1.Controls.Add(Me.RightNum)
        Me.GroupBox1.Controls.Add(Me.LeftNum)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(300, 244)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cadre"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.BorderColorPicker)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.BackgroundColorPicker)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 133)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(288, 100)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Couleurs"
        '
        'BorderColorPicker
        '
        Me.BorderColorPicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BorderColorPicker.Color = System.Drawing.Color.Transparent
        Me.BorderColorPicker.InitialColor = System.Drawing.Color.Transparent
        Me.BorderColorPicker.Location = New System.Drawing.Point(76, 21)
        Me.BorderColorPicker.Name = "BorderColorPicker"
        Me.BorderColorPicker.Opacity = False
        Me.BorderColorPicker.Size = New System.Drawing.Size(206, 31)
        Me.BorderColorPicker.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 17)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Fond:"
        '
        'BackgroundColorPicker
        '
        Me.BackgroundColorPicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackgroundColorPicker.Color = System.Drawing.Color.Transparent
        Me.BackgroundColorPicker.InitialColor = System.Drawing.Color.Transparent
        Me.BackgroundColorPicker.Location = New System.Drawing.Point(76, 58)
        Me.BackgroundColorPicker.Name = "BackgroundColorPicker"
        Me.BackgroundColorPicker.Opacity = True
        Me.BackgroundColorPicker.Size = New System.Drawing.Size(206, 31)
        Me.BackgroundColorPicker.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 17)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Câdre:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(122, 17)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Épaisseur en bas:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(127, 17)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Épaisseur en haut:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 17)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Épaisseur à droite:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(138, 17)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Épaisseur à gauche:"
        '
        'BottomNum
        '
        Me.BottomNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomNum.Location = New System.Drawing.Point(208, 105)
        Me.BottomNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.BottomNum.Name = "BottomNum"
        Me.BottomNum.Size = New System.Drawing.Size(86, 22)
        Me.BottomNum.TabIndex = 7
        '
        'TopNum
        '
        Me.TopNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TopNum.Location = New System.Drawing.Point(208, 77)
        Me.TopNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.TopNum.Name = "TopNum"
        Me.TopNum.Size = New System.Drawing.Size(86, 22)
        Me.TopNum.TabIndex = 6
        '
        'RightNum
        '
        Me.RightNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RightNum.Location = New System.Drawing.Point(208, 49)
        Me.RightNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.RightNum.Name = "RightNum"
        Me.RightNum.Size = New System.Drawing.Size(86, 22)
        Me.RightNum.TabIndex = 5
        '
        'LeftNum
        '
        Me.LeftNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LeftNum.Location = New System.Drawing.Point(208, 21)
        Me.LeftNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.LeftNum.Name = "LeftNum"
        Me.LeftNum.Size = New System.Drawing.Size(86, 22)
        Me.LeftNum.TabIndex = 4
        '
        'BorderComponentEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "BorderComponentEditor"
        Me.Size = New System.Drawing.Size(300, 244)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.BottomNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BottomNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents TopNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents RightNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents LeftNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BackgroundColorPicker As ColorPicker
    Friend WithEvents BorderColorPicker As ColorPicker
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

End Class
End Namespace
