<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParametresImprimantes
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataGridView = New System.Windows.Forms.DataGridView()
        Me.EtiquetteColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PrinterColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.PrintersComboBox = New Brivorio.Util.GUI.ConfigControls.ConfigKeyComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ConfigPosPrinterButton = New System.Windows.Forms.Button()
        Me.Helper1 = New Brivorio.Util.GUI.Helper()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 15)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Imprimante par défaut:"
        '
        'DataGridView
        '
        Me.DataGridView.AllowUserToAddRows = False
        Me.DataGridView.AllowUserToDeleteRows = False
        Me.DataGridView.AllowUserToResizeRows = False
        Me.DataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.EtiquetteColumn, Me.PrinterColumn})
        Me.DataGridView.Location = New System.Drawing.Point(9, 63)
        Me.DataGridView.Margin = New System.Windows.Forms.Padding(2)
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.RowHeadersVisible = False
        Me.DataGridView.RowHeadersWidth = 51
        Me.DataGridView.RowTemplate.Height = 24
        Me.DataGridView.Size = New System.Drawing.Size(407, 246)
        Me.DataGridView.TabIndex = 4
        '
        'EtiquetteColumn
        '
        Me.EtiquetteColumn.HeaderText = "Étiquette"
        Me.EtiquetteColumn.MinimumWidth = 6
        Me.EtiquetteColumn.Name = "EtiquetteColumn"
        Me.EtiquetteColumn.ReadOnly = True
        Me.EtiquetteColumn.Width = 200
        '
        'PrinterColumn
        '
        Me.PrinterColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.PrinterColumn.HeaderText = "Imprimante"
        Me.PrinterColumn.MinimumWidth = 6
        Me.PrinterColumn.Name = "PrinterColumn"
        Me.PrinterColumn.Width = 200
        '
        'PrintersComboBox
        '
        Me.PrintersComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintersComboBox.Key = Nothing
        Me.PrintersComboBox.Location = New System.Drawing.Point(143, 10)
        Me.PrintersComboBox.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.PrintersComboBox.Name = "PrintersComboBox"
        Me.PrintersComboBox.Size = New System.Drawing.Size(273, 24)
        Me.PrintersComboBox.TabIndex = 3
        Me.PrintersComboBox.Value = Nothing
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 42)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Imprimantes spécifiques:"
        '
        'ConfigPosPrinterButton
        '
        Me.ConfigPosPrinterButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConfigPosPrinterButton.Location = New System.Drawing.Point(229, 314)
        Me.ConfigPosPrinterButton.Margin = New System.Windows.Forms.Padding(2)
        Me.ConfigPosPrinterButton.Name = "ConfigPosPrinterButton"
        Me.ConfigPosPrinterButton.Size = New System.Drawing.Size(188, 20)
        Me.ConfigPosPrinterButton.TabIndex = 7
        Me.ConfigPosPrinterButton.Text = "Configurer l'imprimante POS..."
        Me.ConfigPosPrinterButton.UseVisualStyleBackColor = True
        '
        'Helper1
        '
        Me.Helper1.Clickable = True
        Me.Helper1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Helper1.Location = New System.Drawing.Point(9, 314)
        Me.Helper1.Name = "Helper1"
        Me.Helper1.Size = New System.Drawing.Size(20, 20)
        Me.Helper1.TabIndex = 8
        Me.Helper1.URL = "https://docs.example/wiki/spaces/PD/pages/5636540/diteur+d+tiquettes#L" &
    "es-param%C3%A8tres-initiaux"
        '
        'ParametresImprimantes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Helper1)
        Me.Controls.Add(Me.ConfigPosPrinterButton)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataGridView)
        Me.Controls.Add(Me.PrintersComboBox)
        Me.Controls.Add(Me.Label1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "ParametresImprimantes"
        Me.Size = New System.Drawing.Size(425, 341)
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents PrintersComboBox As ConfigControls.ConfigKeyComboBox
    Friend WithEvents DataGridView As DataGridView
    Friend WithEvents EtiquetteColumn As DataGridViewTextBoxColumn
    Friend WithEvents PrinterColumn As DataGridViewComboBoxColumn
    Friend WithEvents Label2 As Label
    Friend WithEvents ConfigPosPrinterButton As Button
    Friend WithEvents Helper1 As Helper
End Class
