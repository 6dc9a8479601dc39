Namespace ConfigControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectExtensionWithConfig
    Inherits Brivorio.Util.GUI.ConfigControls.SelectExtension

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
        Me.EntriesView = New System.Windows.Forms.DataGridView()
        Me.NameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DisplayNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.EntriesView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'EntriesView
        '
        Me.EntriesView.AllowUserToAddRows = False
        Me.EntriesView.AllowUserToDeleteRows = False
        Me.EntriesView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.EntriesView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.EntriesView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NameColumn, Me.DisplayNameColumn, Me.ValueColumn})
        Me.EntriesView.Location = New System.Drawing.Point(2, 51)
        Me.EntriesView.Margin = New System.Windows.Forms.Padding(2)
        Me.EntriesView.Name = "EntriesView"
        Me.EntriesView.RowHeadersVisible = False
        Me.EntriesView.RowHeadersWidth = 51
        Me.EntriesView.RowTemplate.Height = 24
        Me.EntriesView.Size = New System.Drawing.Size(220, 143)
        Me.EntriesView.TabIndex = 0
        '
        'NameColumn
        '
        Me.NameColumn.HeaderText = "Name"
        Me.NameColumn.MinimumWidth = 6
        Me.NameColumn.Name = "NameColumn"
        Me.NameColumn.ReadOnly = True
        Me.NameColumn.Visible = False
        '
        'DisplayNameColumn
        '
        Me.DisplayNameColumn.HeaderText = "Clé"
        Me.DisplayNameColumn.MinimumWidth = 6
        Me.DisplayNameColumn.Name = "DisplayNameColumn"
        Me.DisplayNameColumn.ReadOnly = True
        '
        'ValueColumn
        '
        Me.ValueColumn.HeaderText = "Valeur"
        Me.ValueColumn.MinimumWidth = 6
        Me.ValueColumn.Name = "ValueColumn"
        '
        'SelectExtensionWithConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.EntriesView)
        Me.Name = "SelectExtensionWithConfig"
        Me.Size = New System.Drawing.Size(225, 197)
        Me.Controls.SetChildIndex(Me.EntriesView, 0)
        CType(Me.EntriesView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EntriesView As DataGridView
    Friend WithEvents NameColumn As DataGridViewTextBoxColumn
    Friend WithEvents DisplayNameColumn As DataGridViewTextBoxColumn
    Friend WithEvents ValueColumn As DataGridViewTextBoxColumn
End Class
End Namespace
