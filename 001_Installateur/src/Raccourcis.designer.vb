<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Raccourcis
    Inherits Brivorio.Util.GUI.AssistantPanel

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
        Me.components = New System.ComponentModel.Container()
        Me.ApplicationSelector = New Brivorio.Util.GUI.ApplicationSelector()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StartMenuCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DesktopCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ApplicationSelector
        '
        Me.ApplicationSelector.Checkboxes = True
        Me.ApplicationSelector.Location = New System.Drawing.Point(100, 101)
        Me.ApplicationSelector.Margin = New System.Windows.Forms.Padding(100, 3, 100, 3)
        Me.ApplicationSelector.Name = "ApplicationSelector"
        Me.ApplicationSelector.Size = New System.Drawing.Size(500, 168)
        Me.ApplicationSelector.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(94, 50)
        Me.Label1.Margin = New System.Windows.Forms.Padding(100, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(462, 32)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Sélectionnez les raccourcis à créér:"
        '
        'StartMenuCheckBox
        '
        Me.StartMenuCheckBox.AutoSize = True
        Me.StartMenuCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.StartMenuCheckBox.Checked = True
        Me.StartMenuCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StartMenuCheckBox.Location = New System.Drawing.Point(100, 321)
        Me.StartMenuCheckBox.Name = "StartMenuCheckBox"
        Me.StartMenuCheckBox.Size = New System.Drawing.Size(129, 21)
        Me.StartMenuCheckBox.TabIndex = 14
        Me.StartMenuCheckBox.Text = "Menu Démarrer"
        Me.StartMenuCheckBox.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(97, 296)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 17)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Emplacements:"
        '
        'DesktopCheckBox
        '
        Me.DesktopCheckBox.AutoSize = True
        Me.DesktopCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.DesktopCheckBox.Checked = True
        Me.DesktopCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DesktopCheckBox.Location = New System.Drawing.Point(349, 321)
        Me.DesktopCheckBox.Name = "DesktopCheckBox"
        Me.DesktopCheckBox.Size = New System.Drawing.Size(76, 21)
        Me.DesktopCheckBox.TabIndex = 16
        Me.DesktopCheckBox.Text = "Bureau"
        Me.DesktopCheckBox.UseVisualStyleBackColor = False
        '
        'Raccourcis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.panel_background
        Me.Controls.Add(Me.DesktopCheckBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.StartMenuCheckBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ApplicationSelector)
        Me.Name = "Raccourcis"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ApplicationSelector As Brivorio.Util.GUI.ApplicationSelector
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StartMenuCheckBox As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents DesktopCheckBox As CheckBox
End Class
