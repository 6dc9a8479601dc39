<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorPicker
    Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColorPicker))
        Me.ColorButton = New System.Windows.Forms.Button()
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.OpacityNum = New System.Windows.Forms.NumericUpDown()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ResetButton = New Brivorio.Util.GUI.IconButton()
        CType(Me.OpacityNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ColorButton
        '
        Me.ColorButton.Location = New System.Drawing.Point(2, 2)
        Me.ColorButton.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ColorButton.Name = "ColorButton"
        Me.ColorButton.Size = New System.Drawing.Size(75, 20)
        Me.ColorButton.TabIndex = 1
        Me.ColorButton.Text = "Color"
        Me.ToolTip.SetToolTip(Me.ColorButton, "Pick a color")
        Me.ColorButton.UseVisualStyleBackColor = True
        '
        'OpacityNum
        '
        Me.OpacityNum.DecimalPlaces = 2
        Me.OpacityNum.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.OpacityNum.Location = New System.Drawing.Point(82, 4)
        Me.OpacityNum.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.OpacityNum.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.OpacityNum.Name = "OpacityNum"
        Me.OpacityNum.Size = New System.Drawing.Size(38, 20)
        Me.OpacityNum.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.OpacityNum, "Opacity")
        '
        'ResetButton
        '
        Me.ResetButton.BackgroundImage = CType(resources.GetObject("ResetButton.BackgroundImage"), System.Drawing.Image)
        Me.ResetButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ResetButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.Reset
        Me.ResetButton.Location = New System.Drawing.Point(124, 2)
        Me.ResetButton.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ResetButton.Name = "ResetButton"
        Me.ResetButton.Size = New System.Drawing.Size(19, 20)
        Me.ResetButton.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.ResetButton, "Reset")
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'ColorPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.OpacityNum)
        Me.Controls.Add(Me.ColorButton)
        Me.Controls.Add(Me.ResetButton)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "ColorPicker"
        Me.Size = New System.Drawing.Size(145, 25)
        CType(Me.OpacityNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ResetButton As IconButton
    Friend WithEvents ColorButton As System.Windows.Forms.Button
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents OpacityNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

End Class
