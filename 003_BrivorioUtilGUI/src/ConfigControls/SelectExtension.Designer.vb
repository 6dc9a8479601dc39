Namespace ConfigControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectExtension
    Inherits ConfigKeyUserControl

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
        Me.AssemblyComboBox = New System.Windows.Forms.ComboBox()
        Me.TypeComboBox = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'AssemblyComboBox
        '
        Me.AssemblyComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AssemblyComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AssemblyComboBox.FormattingEnabled = True
        Me.AssemblyComboBox.Location = New System.Drawing.Point(3, 3)
        Me.AssemblyComboBox.Name = "AssemblyComboBox"
        Me.AssemblyComboBox.Size = New System.Drawing.Size(294, 24)
        Me.AssemblyComboBox.TabIndex = 0
        '
        'TypeComboBox
        '
        Me.TypeComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeComboBox.FormattingEnabled = True
        Me.TypeComboBox.Location = New System.Drawing.Point(3, 33)
        Me.TypeComboBox.Name = "TypeComboBox"
        Me.TypeComboBox.Size = New System.Drawing.Size(294, 24)
        Me.TypeComboBox.TabIndex = 1
        '
        'SelectExtension
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TypeComboBox)
        Me.Controls.Add(Me.AssemblyComboBox)
        Me.Name = "SelectExtension"
        Me.Size = New System.Drawing.Size(300, 60)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AssemblyComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TypeComboBox As ComboBox
End Class
End Namespace
