Namespace Etiquette
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EtiquetteEditor
    Inherits Brivorio.Util.GUI.Etiquette.Editor

    'Masque remplace Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EtiquetteEditor))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ScaleNum = New System.Windows.Forms.NumericUpDown()
        Me.CuttingGuidesCheckBox = New System.Windows.Forms.CheckBox()
        Me.RectoVersoBindingComboBox = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.RectoVersoCheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.MarginLeftNum = New System.Windows.Forms.NumericUpDown()
        Me.MarginRightNum = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.MarginDownNum = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.MarginUpNum = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.RepeatYNum = New System.Windows.Forms.NumericUpDown()
        Me.RepeatXNum = New System.Windows.Forms.NumericUpDown()
        Me.PageWidthNum = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PageHeightNum = New System.Windows.Forms.NumericUpDown()
        Me.RemoveButton = New Brivorio.Util.GUI.IconButton()
        Me.AddButton = New Brivorio.Util.GUI.IconButton()
        Me.RenameButton = New Brivorio.Util.GUI.IconButton()
        Me.UpButton = New System.Windows.Forms.Button()
        Me.DownButton = New System.Windows.Forms.Button()
        Me.PagesListBox = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GridOrderComboBox = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.ScaleNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.MarginLeftNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarginRightNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarginDownNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarginUpNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepeatYNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepeatXNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PageWidthNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PageHeightNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.PageWidthNum)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PageHeightNum)
        Me.GroupBox1.Controls.Add(Me.RemoveButton)
        Me.GroupBox1.Controls.Add(Me.AddButton)
        Me.GroupBox1.Controls.Add(Me.RenameButton)
        Me.GroupBox1.Controls.Add(Me.UpButton)
        Me.GroupBox1.Controls.Add(Me.DownButton)
        Me.GroupBox1.Controls.Add(Me.PagesListBox)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(294, 576)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Étiquette"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.GridOrderComboBox)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.ScaleNum)
        Me.GroupBox2.Controls.Add(Me.CuttingGuidesCheckBox)
        Me.GroupBox2.Controls.Add(Me.RectoVersoBindingComboBox)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.RectoVersoCheckBox)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.RepeatYNum)
        Me.GroupBox2.Controls.Add(Me.RepeatXNum)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 77)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(279, 321)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Impression"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 79)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(109, 17)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "Facteur Qualité:"
        '
        'ScaleNum
        '
        Me.ScaleNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScaleNum.Location = New System.Drawing.Point(196, 77)
        Me.ScaleNum.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ScaleNum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ScaleNum.Name = "ScaleNum"
        Me.ScaleNum.Size = New System.Drawing.Size(77, 22)
        Me.ScaleNum.TabIndex = 26
        Me.ScaleNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CuttingGuidesCheckBox
        '
        Me.CuttingGuidesCheckBox.AutoSize = True
        Me.CuttingGuidesCheckBox.Location = New System.Drawing.Point(6, 290)
        Me.CuttingGuidesCheckBox.Name = "CuttingGuidesCheckBox"
        Me.CuttingGuidesCheckBox.Size = New System.Drawing.Size(170, 21)
        Me.CuttingGuidesCheckBox.TabIndex = 24
        Me.CuttingGuidesCheckBox.Text = "Guides de découpage"
        Me.CuttingGuidesCheckBox.UseVisualStyleBackColor = True
        '
        'RectoVersoBindingComboBox
        '
        Me.RectoVersoBindingComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RectoVersoBindingComboBox.FormattingEnabled = True
        Me.RectoVersoBindingComboBox.Location = New System.Drawing.Point(189, 217)
        Me.RectoVersoBindingComboBox.Name = "RectoVersoBindingComboBox"
        Me.RectoVersoBindingComboBox.Size = New System.Drawing.Size(84, 24)
        Me.RectoVersoBindingComboBox.TabIndex = 23
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 220)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(184, 17)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Tourner la page sur le coté:"
        '
        'RectoVersoCheckBox
        '
        Me.RectoVersoCheckBox.AutoSize = True
        Me.RectoVersoCheckBox.Location = New System.Drawing.Point(6, 196)
        Me.RectoVersoCheckBox.Name = "RectoVersoCheckBox"
        Me.RectoVersoCheckBox.Size = New System.Drawing.Size(181, 21)
        Me.RectoVersoCheckBox.TabIndex = 21
        Me.RectoVersoCheckBox.Text = "Impression Recto-Verso"
        Me.RectoVersoCheckBox.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.MarginLeftNum)
        Me.GroupBox3.Controls.Add(Me.MarginRightNum)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.MarginDownNum)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.MarginUpNum)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 105)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(267, 82)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Marges"
        '
        'MarginLeftNum
        '
        Me.MarginLeftNum.Location = New System.Drawing.Point(73, 49)
        Me.MarginLeftNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.MarginLeftNum.Name = "MarginLeftNum"
        Me.MarginLeftNum.Size = New System.Drawing.Size(60, 22)
        Me.MarginLeftNum.TabIndex = 18
        '
        'MarginRightNum
        '
        Me.MarginRightNum.Location = New System.Drawing.Point(201, 49)
        Me.MarginRightNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.MarginRightNum.Name = "MarginRightNum"
        Me.MarginRightNum.Size = New System.Drawing.Size(60, 22)
        Me.MarginRightNum.TabIndex = 21
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(139, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 17)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "À droite:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 51)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 17)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "À gauche:"
        '
        'MarginDownNum
        '
        Me.MarginDownNum.Location = New System.Drawing.Point(201, 21)
        Me.MarginDownNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.MarginDownNum.Name = "MarginDownNum"
        Me.MarginDownNum.Size = New System.Drawing.Size(60, 22)
        Me.MarginDownNum.TabIndex = 17
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(139, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 17)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "En bas:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 17)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "En haut:"
        '
        'MarginUpNum
        '
        Me.MarginUpNum.Location = New System.Drawing.Point(73, 21)
        Me.MarginUpNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.MarginUpNum.Name = "MarginUpNum"
        Me.MarginUpNum.Size = New System.Drawing.Size(60, 22)
        Me.MarginUpNum.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(133, 17)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Répétition verticale:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 17)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Répétition horizontale:"
        '
        'RepeatYNum
        '
        Me.RepeatYNum.Location = New System.Drawing.Point(213, 49)
        Me.RepeatYNum.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.RepeatYNum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RepeatYNum.Name = "RepeatYNum"
        Me.RepeatYNum.Size = New System.Drawing.Size(60, 22)
        Me.RepeatYNum.TabIndex = 15
        Me.RepeatYNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'RepeatXNum
        '
        Me.RepeatXNum.Location = New System.Drawing.Point(213, 21)
        Me.RepeatXNum.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.RepeatXNum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RepeatXNum.Name = "RepeatXNum"
        Me.RepeatXNum.Size = New System.Drawing.Size(60, 22)
        Me.RepeatXNum.TabIndex = 14
        Me.RepeatXNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'PageWidthNum
        '
        Me.PageWidthNum.Location = New System.Drawing.Point(202, 49)
        Me.PageWidthNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.PageWidthNum.Name = "PageWidthNum"
        Me.PageWidthNum.Size = New System.Drawing.Size(83, 22)
        Me.PageWidthNum.TabIndex = 16
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 17)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Largeur de la page:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 17)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Hauteur de la page:"
        '
        'PageHeightNum
        '
        Me.PageHeightNum.Location = New System.Drawing.Point(202, 21)
        Me.PageHeightNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.PageHeightNum.Name = "PageHeightNum"
        Me.PageHeightNum.Size = New System.Drawing.Size(83, 22)
        Me.PageHeightNum.TabIndex = 13
        '
        'RemoveButton
        '
        Me.RemoveButton.BackgroundImage = CType(resources.GetObject("RemoveButton.BackgroundImage"), System.Drawing.Image)
        Me.RemoveButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RemoveButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.Delete
        Me.RemoveButton.Location = New System.Drawing.Point(255, 404)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(30, 30)
        Me.RemoveButton.TabIndex = 12
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'AddButton
        '
        Me.AddButton.BackgroundImage = CType(resources.GetObject("AddButton.BackgroundImage"), System.Drawing.Image)
        Me.AddButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AddButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.Add
        Me.AddButton.Location = New System.Drawing.Point(183, 404)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(30, 30)
        Me.AddButton.TabIndex = 11
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'RenameButton
        '
        Me.RenameButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RenameButton.BackgroundImage = CType(resources.GetObject("RenameButton.BackgroundImage"), System.Drawing.Image)
        Me.RenameButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RenameButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.Edit
        Me.RenameButton.Location = New System.Drawing.Point(219, 404)
        Me.RenameButton.Name = "RenameButton"
        Me.RenameButton.Size = New System.Drawing.Size(30, 30)
        Me.RenameButton.TabIndex = 10
        Me.ToolTip.SetToolTip(Me.RenameButton, "Renommer")
        Me.RenameButton.UseVisualStyleBackColor = True
        '
        'UpButton
        '
        Me.UpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpButton.Location = New System.Drawing.Point(147, 404)
        Me.UpButton.Name = "UpButton"
        Me.UpButton.Size = New System.Drawing.Size(30, 30)
        Me.UpButton.TabIndex = 7
        Me.UpButton.Text = "▲"
        Me.UpButton.UseVisualStyleBackColor = True
        '
        'DownButton
        '
        Me.DownButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DownButton.Location = New System.Drawing.Point(111, 404)
        Me.DownButton.Name = "DownButton"
        Me.DownButton.Size = New System.Drawing.Size(30, 30)
        Me.DownButton.TabIndex = 6
        Me.DownButton.Text = "▼"
        Me.DownButton.UseVisualStyleBackColor = True
        '
        'PagesListBox
        '
        Me.PagesListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagesListBox.FormattingEnabled = True
        Me.PagesListBox.ItemHeight = 16
        Me.PagesListBox.Location = New System.Drawing.Point(6, 440)
        Me.PagesListBox.Name = "PagesListBox"
        Me.PagesListBox.Size = New System.Drawing.Size(279, 116)
        Me.PagesListBox.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 411)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Pages:"
        '
        'GridOrderComboBox
        '
        Me.GridOrderComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GridOrderComboBox.FormattingEnabled = True
        Me.GridOrderComboBox.Location = New System.Drawing.Point(157, 252)
        Me.GridOrderComboBox.Name = "GridOrderComboBox"
        Me.GridOrderComboBox.Size = New System.Drawing.Size(116, 24)
        Me.GridOrderComboBox.TabIndex = 28
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 255)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(148, 17)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Ordre du chargement:"
        '
        'EtiquetteEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "EtiquetteEditor"
        Me.Size = New System.Drawing.Size(300, 582)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.ScaleNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.MarginLeftNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarginRightNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarginDownNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarginUpNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepeatYNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepeatXNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PageWidthNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PageHeightNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PagesListBox As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UpButton As System.Windows.Forms.Button
    Friend WithEvents DownButton As System.Windows.Forms.Button
    Friend WithEvents RenameButton As IconButton
    Friend WithEvents AddButton As IconButton
    Friend WithEvents RemoveButton As IconButton
    Friend WithEvents PageHeightNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents PageWidthNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RepeatYNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents RepeatXNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MarginUpNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginDownNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MarginLeftNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginRightNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents RectoVersoBindingComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents RectoVersoCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CuttingGuidesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ScaleNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents GridOrderComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label

End Class
End Namespace
