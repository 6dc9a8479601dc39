Namespace Etiquette
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PageEditor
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PageEditor))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DownButton = New Brivorio.Util.GUI.IconButton()
        Me.UpButton = New Brivorio.Util.GUI.IconButton()
        Me.DeleteButton = New Brivorio.Util.GUI.IconButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComponentsListBox = New System.Windows.Forms.ListBox()
        Me.BackColorPicker = New Brivorio.Util.GUI.ColorPicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.RotationComboBox = New System.Windows.Forms.ComboBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RepeatNum = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1.SuspendLayout
        Me.GroupBox2.SuspendLayout
        CType(Me.RepeatNum,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right,System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.DownButton)
        Me.GroupBox1.Controls.Add(Me.UpButton)
        Me.GroupBox1.Controls.Add(Me.DeleteButton)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ComponentsListBox)
        Me.GroupBox1.Controls.Add(Me.BackColorPicker)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(294, 330)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "Page"
        '
        'DownButton
        '
        Me.DownButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.DownButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DownButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.MoveDown
        Me.DownButton.Location = New System.Drawing.Point(186, 148)
        Me.DownButton.Name = "DownButton"
        Me.DownButton.Size = New System.Drawing.Size(30, 30)
        Me.DownButton.TabIndex = 19
        Me.DownButton.Text = "▼"
        Me.ToolTip.SetToolTip(Me.DownButton, "Envoyer vers l'avant")
        Me.DownButton.UseVisualStyleBackColor = true
        '
        'UpButton
        '
        Me.UpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.UpButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.UpButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.MoveUp
        Me.UpButton.Location = New System.Drawing.Point(222, 148)
        Me.UpButton.Name = "UpButton"
        Me.UpButton.Size = New System.Drawing.Size(30, 30)
        Me.UpButton.TabIndex = 18
        Me.UpButton.Text = "▲"
        Me.ToolTip.SetToolTip(Me.UpButton, "Envoyer vers l'arrière")
        Me.UpButton.UseVisualStyleBackColor = true
        '
        'DeleteButton
        '
        Me.DeleteButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.DeleteButton.BackgroundImage = CType(resources.GetObject("DeleteButton.BackgroundImage"),System.Drawing.Image)
        Me.DeleteButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.DeleteButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.Delete
        Me.DeleteButton.Location = New System.Drawing.Point(258, 148)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(30, 30)
        Me.DeleteButton.TabIndex = 16
        Me.DeleteButton.UseVisualStyleBackColor = true
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(6, 155)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 17)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Composantes:"
        '
        'ComponentsListBox
        '
        Me.ComponentsListBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ComponentsListBox.FormattingEnabled = true
        Me.ComponentsListBox.IntegralHeight = false
        Me.ComponentsListBox.ItemHeight = 16
        Me.ComponentsListBox.Location = New System.Drawing.Point(6, 184)
        Me.ComponentsListBox.Name = "ComponentsListBox"
        Me.ComponentsListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ComponentsListBox.Size = New System.Drawing.Size(282, 140)
        Me.ComponentsListBox.TabIndex = 5
        '
        'BackColorPicker
        '
        Me.BackColorPicker.Color = System.Drawing.Color.Transparent
        Me.BackColorPicker.InitialColor = System.Drawing.Color.Transparent
        Me.BackColorPicker.Location = New System.Drawing.Point(125, 21)
        Me.BackColorPicker.Name = "BackColorPicker"
        Me.BackColorPicker.Opacity = false
        Me.BackColorPicker.Size = New System.Drawing.Size(160, 31)
        Me.BackColorPicker.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 17)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Couleur de fond:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.RepeatNum)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.RotationComboBox)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 55)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(282, 87)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "Impression"
        '
        'Label6
        '
        Me.Label6.AutoSize = true
        Me.Label6.Location = New System.Drawing.Point(6, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 17)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Rotation:"
        '
        'RotationComboBox
        '
        Me.RotationComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RotationComboBox.FormattingEnabled = true
        Me.RotationComboBox.Location = New System.Drawing.Point(116, 27)
        Me.RotationComboBox.Name = "RotationComboBox"
        Me.RotationComboBox.Size = New System.Drawing.Size(160, 24)
        Me.RotationComboBox.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(6, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 17)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Répétition:"
        '
        'RepeatNum
        '
        Me.RepeatNum.Location = New System.Drawing.Point(199, 57)
        Me.RepeatNum.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.RepeatNum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RepeatNum.Name = "RepeatNum"
        Me.RepeatNum.Size = New System.Drawing.Size(77, 22)
        Me.RepeatNum.TabIndex = 12
        Me.RepeatNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'PageEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "PageEditor"
        Me.Size = New System.Drawing.Size(300, 336)
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        CType(Me.RepeatNum,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RotationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BackColorPicker As Brivorio.Util.GUI.ColorPicker
    Friend WithEvents DownButton As Brivorio.Util.GUI.IconButton
    Friend WithEvents UpButton As Brivorio.Util.GUI.IconButton
    Friend WithEvents DeleteButton As Brivorio.Util.GUI.IconButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComponentsListBox As System.Windows.Forms.ListBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents RepeatNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
End Namespace
