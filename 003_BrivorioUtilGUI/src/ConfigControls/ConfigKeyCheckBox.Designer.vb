Namespace ConfigControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigKeyCheckBox
    Inherits Brivorio.Util.GUI.ConfigControls.ConfigKeyUserControl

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
        Me.CheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'CheckBox
        '
        Me.CheckBox.AutoSize = True
        Me.CheckBox.Location = New System.Drawing.Point(3, 3)
        Me.CheckBox.Name = "_CheckBox"
        Me.CheckBox.Size = New System.Drawing.Size(18, 17)
        Me.CheckBox.TabIndex = 0
        Me.CheckBox.UseVisualStyleBackColor = True
        '
        'ConfigKeyCheckBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CheckBox)
        Me.Name = "ConfigKeyCheckBox"
        Me.Size = New System.Drawing.Size(23, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CheckBox As CheckBox
End Class
End Namespace
