Namespace Etiquette
	<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoTextEditor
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InfoTextEditor))
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.InfoTypeComboBox = New Brivorio.Util.GUI.ComboBoxButton()
		Me.RemoveButton = New Brivorio.Util.GUI.IconButton()
		Me.AddButton = New Brivorio.Util.GUI.IconButton()
		Me.UpButton = New Brivorio.Util.GUI.IconButton()
		Me.DownButton = New Brivorio.Util.GUI.IconButton()
		Me.InfosListBox = New System.Windows.Forms.ListBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'GroupBox1
		'
		Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GroupBox1.Controls.Add(Me.InfoTypeComboBox)
		Me.GroupBox1.Controls.Add(Me.RemoveButton)
		Me.GroupBox1.Controls.Add(Me.AddButton)
		Me.GroupBox1.Controls.Add(Me.UpButton)
		Me.GroupBox1.Controls.Add(Me.DownButton)
		Me.GroupBox1.Controls.Add(Me.InfosListBox)
		Me.GroupBox1.Controls.Add(Me.Label3)
		Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
		Me.GroupBox1.Controls.Add(Me.Label1)
		Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(294, 184)
		Me.GroupBox1.TabIndex = 0
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Information"
		'
		'InfoTypeComboBox
		'
		Me.InfoTypeComboBox.Location = New System.Drawing.Point(117, 146)
		Me.InfoTypeComboBox.Name = "InfoTypeComboBox"
		Me.InfoTypeComboBox.SelectedItem = Nothing
		Me.InfoTypeComboBox.Size = New System.Drawing.Size(171, 26)
		Me.InfoTypeComboBox.TabIndex = 19
		Me.InfoTypeComboBox.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.InfoTypeComboBox.UseVisualStyleBackColor = True
		'
		'RemoveButton
		'
		Me.RemoveButton.BackgroundImage = CType(resources.GetObject("RemoveButton.BackgroundImage"), System.Drawing.Image)
		Me.RemoveButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.RemoveButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.Delete
		Me.RemoveButton.Location = New System.Drawing.Point(258, 20)
		Me.RemoveButton.Name = "RemoveButton"
		Me.RemoveButton.Size = New System.Drawing.Size(30, 30)
		Me.RemoveButton.TabIndex = 18
		Me.RemoveButton.UseVisualStyleBackColor = True
		'
		'AddButton
		'
		Me.AddButton.BackgroundImage = CType(resources.GetObject("AddButton.BackgroundImage"), System.Drawing.Image)
		Me.AddButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.AddButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.Add
		Me.AddButton.Location = New System.Drawing.Point(222, 20)
		Me.AddButton.Name = "AddButton"
		Me.AddButton.Size = New System.Drawing.Size(30, 30)
		Me.AddButton.TabIndex = 17
		Me.AddButton.UseVisualStyleBackColor = True
		'
		'UpButton
		'
		Me.UpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.UpButton.Location = New System.Drawing.Point(186, 20)
		Me.UpButton.Name = "UpButton"
		Me.UpButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.MoveUp
		Me.UpButton.Size = New System.Drawing.Size(30, 30)
		Me.UpButton.TabIndex = 16
		Me.UpButton.Text = "▲"
		Me.UpButton.UseVisualStyleBackColor = True
		'
		'DownButton
		'
		Me.DownButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.DownButton.Location = New System.Drawing.Point(150, 20)
		Me.DownButton.Name = "DownButton"
		Me.DownButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.MoveDown
		Me.DownButton.Size = New System.Drawing.Size(30, 30)
		Me.DownButton.TabIndex = 15
		Me.DownButton.Text = "▼"
		Me.DownButton.UseVisualStyleBackColor = True
		'
		'InfosListBox
		'
		Me.InfosListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.InfosListBox.FormattingEnabled = True
		Me.InfosListBox.ItemHeight = 16
		Me.InfosListBox.Location = New System.Drawing.Point(9, 56)
		Me.InfosListBox.Name = "InfosListBox"
		Me.InfosListBox.Size = New System.Drawing.Size(279, 84)
		Me.InfosListBox.TabIndex = 14
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(9, 27)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(98, 17)
		Me.Label3.TabIndex = 13
		Me.Label3.Text = "Composantes:"
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TableLayoutPanel1.AutoSize = True
		Me.TableLayoutPanel1.ColumnCount = 2
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(6, 176)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 1
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(282, 0)
		Me.TableLayoutPanel1.TabIndex = 8
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(6, 149)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(77, 17)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Infomation:"
		'
		'InfoTextComponentEditor
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.GroupBox1)
		Me.Name = "InfoTextComponentEditor"
		Me.Size = New System.Drawing.Size(300, 190)
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents GroupBox1 As GroupBox
	Friend WithEvents Label1 As Label
	Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
	Friend WithEvents RemoveButton As IconButton
	Friend WithEvents AddButton As IconButton
	Friend WithEvents UpButton As IconButton
	Friend WithEvents DownButton As IconButton
	Friend WithEvents InfosListBox As System.Windows.Forms.ListBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents InfoTypeComboBox As ComboBoxButton
End Class
End Namespace
