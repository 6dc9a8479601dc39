<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EtiquetteImpressionsViewer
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
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EtiquetteImpressionsViewer))
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.DataGridView = New System.Windows.Forms.DataGridView()
        Me.CountColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ApplicationColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EtiquetteColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UtilisateurColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProduitColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WeightColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValeurNutritiveColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescriptionComboColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumeroLotColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProvenanceColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DateExpirationColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DateCreationColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RefreshButton = New Brivorio.Util.GUI.IconButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ApplicationFilter = New System.Windows.Forms.ComboBox()
        Me.EtiquetteFilter = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UtilisateurFilter = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ProduitFilter = New Brivorio.Util.GUI.ComboBoxButton()
        Me.FromDate = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ToDate = New System.Windows.Forms.DateTimePicker()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PrintButton
        '
        Me.PrintButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintButton.Location = New System.Drawing.Point(641, 2)
        Me.PrintButton.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Size = New System.Drawing.Size(94, 24)
        Me.PrintButton.TabIndex = 1
        Me.PrintButton.Text = "Ré-imprimer"
        Me.PrintButton.UseVisualStyleBackColor = True
        '
        'DataGridView
        '
        Me.DataGridView.AllowUserToAddRows = False
        Me.DataGridView.AllowUserToDeleteRows = False
        Me.DataGridView.AllowUserToOrderColumns = True
        Me.DataGridView.AllowUserToResizeRows = False
        Me.DataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DateCreationColumn, Me.CountColumn, Me.ApplicationColumn, Me.EtiquetteColumn, Me.UtilisateurColumn, Me.ProduitColumn, Me.WeightColumn, Me.ValeurNutritiveColumn, Me.DescriptionComboColumn, Me.NumeroLotColumn, Me.ProvenanceColumn, Me.DateExpirationColumn})
        Me.DataGridView.Location = New System.Drawing.Point(4, 54)
        Me.DataGridView.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.RowHeadersVisible = False
        Me.DataGridView.RowHeadersWidth = 51
        Me.DataGridView.RowTemplate.Height = 24
        Me.DataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView.Size = New System.Drawing.Size(758, 357)
        Me.DataGridView.TabIndex = 0
        '
        'CountColumn
        '
        Me.CountColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.CountColumn.HeaderText = "Décompte"
        Me.CountColumn.MinimumWidth = 6
        Me.CountColumn.Name = "CountColumn"
        Me.CountColumn.ReadOnly = True
        Me.CountColumn.Width = 81
        '
        'ApplicationColumn
        '
        Me.ApplicationColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.ApplicationColumn.HeaderText = "Application"
        Me.ApplicationColumn.MinimumWidth = 6
        Me.ApplicationColumn.Name = "ApplicationColumn"
        Me.ApplicationColumn.ReadOnly = True
        Me.ApplicationColumn.Width = 84
        '
        'EtiquetteColumn
        '
        Me.EtiquetteColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.EtiquetteColumn.HeaderText = "Étiquette"
        Me.EtiquetteColumn.MinimumWidth = 6
        Me.EtiquetteColumn.Name = "EtiquetteColumn"
        Me.EtiquetteColumn.ReadOnly = True
        Me.EtiquetteColumn.Width = 74
        '
        'UtilisateurColumn
        '
        Me.UtilisateurColumn.HeaderText = "Utilisateur"
        Me.UtilisateurColumn.MinimumWidth = 6
        Me.UtilisateurColumn.Name = "UtilisateurColumn"
        Me.UtilisateurColumn.ReadOnly = True
        Me.UtilisateurColumn.Width = 125
        '
        'ProduitColumn
        '
        Me.ProduitColumn.HeaderText = "Produit"
        Me.ProduitColumn.MinimumWidth = 6
        Me.ProduitColumn.Name = "ProduitColumn"
        Me.ProduitColumn.ReadOnly = True
        Me.ProduitColumn.Width = 200
        '
        'WeightColumn
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.WeightColumn.DefaultCellStyle = DataGridViewCellStyle9
        Me.WeightColumn.HeaderText = "Poids (kg)"
        Me.WeightColumn.MinimumWidth = 6
        Me.WeightColumn.Name = "WeightColumn"
        Me.WeightColumn.ReadOnly = True
        Me.WeightColumn.Width = 125
        '
        'ValeurNutritiveColumn
        '
        Me.ValeurNutritiveColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ValeurNutritiveColumn.HeaderText = "Valeur Nutritive"
        Me.ValeurNutritiveColumn.MinimumWidth = 6
        Me.ValeurNutritiveColumn.Name = "ValeurNutritiveColumn"
        Me.ValeurNutritiveColumn.ReadOnly = True
        Me.ValeurNutritiveColumn.Width = 150
        '
        'DescriptionComboColumn
        '
        Me.DescriptionComboColumn.HeaderText = "Description Combo"
        Me.DescriptionComboColumn.MinimumWidth = 6
        Me.DescriptionComboColumn.Name = "DescriptionComboColumn"
        Me.DescriptionComboColumn.ReadOnly = True
        Me.DescriptionComboColumn.Width = 200
        '
        'NumeroLotColumn
        '
        Me.NumeroLotColumn.HeaderText = "Numéro de Lot"
        Me.NumeroLotColumn.MinimumWidth = 6
        Me.NumeroLotColumn.Name = "NumeroLotColumn"
        Me.NumeroLotColumn.ReadOnly = True
        Me.NumeroLotColumn.Width = 150
        '
        'ProvenanceColumn
        '
        Me.ProvenanceColumn.HeaderText = "Provenance"
        Me.ProvenanceColumn.MinimumWidth = 6
        Me.ProvenanceColumn.Name = "ProvenanceColumn"
        Me.ProvenanceColumn.ReadOnly = True
        Me.ProvenanceColumn.Width = 125
        '
        'DateExpirationColumn
        '
        Me.DateExpirationColumn.HeaderText = "Date d'expiration"
        Me.DateExpirationColumn.MinimumWidth = 6
        Me.DateExpirationColumn.Name = "DateExpirationColumn"
        Me.DateExpirationColumn.ReadOnly = True
        Me.DateExpirationColumn.Width = 150
        '
        'DateCreationColumn
        '
        Me.DateCreationColumn.HeaderText = "Date d'impression"
        Me.DateCreationColumn.MinimumWidth = 6
        Me.DateCreationColumn.Name = "DateCreationColumn"
        Me.DateCreationColumn.ReadOnly = True
        Me.DateCreationColumn.Width = 160
        '
        'RefreshButton
        '
        Me.RefreshButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RefreshButton.BackgroundImage = CType(resources.GetObject("RefreshButton.BackgroundImage"), System.Drawing.Image)
        Me.RefreshButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RefreshButton.Icon = Brivorio.Util.GUI.IconButton.IconImage.Refresh
        Me.RefreshButton.Location = New System.Drawing.Point(740, 2)
        Me.RefreshButton.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.Size = New System.Drawing.Size(22, 24)
        Me.RefreshButton.TabIndex = 2
        Me.RefreshButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(159, 8)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Application:"
        '
        'ApplicationFilter
        '
        Me.ApplicationFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ApplicationFilter.FormattingEnabled = True
        Me.ApplicationFilter.Location = New System.Drawing.Point(224, 6)
        Me.ApplicationFilter.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ApplicationFilter.Name = "ApplicationFilter"
        Me.ApplicationFilter.Size = New System.Drawing.Size(117, 21)
        Me.ApplicationFilter.TabIndex = 4
        '
        'EtiquetteFilter
        '
        Me.EtiquetteFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EtiquetteFilter.FormattingEnabled = True
        Me.EtiquetteFilter.Location = New System.Drawing.Point(224, 30)
        Me.EtiquetteFilter.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.EtiquetteFilter.Name = "EtiquetteFilter"
        Me.EtiquetteFilter.Size = New System.Drawing.Size(117, 21)
        Me.EtiquetteFilter.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(159, 32)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Étiquette:"
        '
        'UtilisateurFilter
        '
        Me.UtilisateurFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UtilisateurFilter.FormattingEnabled = True
        Me.UtilisateurFilter.Location = New System.Drawing.Point(418, 6)
        Me.UtilisateurFilter.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UtilisateurFilter.Name = "UtilisateurFilter"
        Me.UtilisateurFilter.Size = New System.Drawing.Size(117, 21)
        Me.UtilisateurFilter.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(352, 8)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Utilisateur:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(352, 32)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Produit:"
        '
        'ProduitFilter
        '
        Me.ProduitFilter.DropDown = Nothing
        Me.ProduitFilter.Location = New System.Drawing.Point(417, 28)
        Me.ProduitFilter.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ProduitFilter.Name = "ProduitFilter"
        Me.ProduitFilter.SelectedItem = Nothing
        Me.ProduitFilter.Size = New System.Drawing.Size(118, 21)
        Me.ProduitFilter.TabIndex = 10
        Me.ProduitFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ProduitFilter.UseVisualStyleBackColor = True
        '
        'FromDate
        '
        Me.FromDate.Location = New System.Drawing.Point(29, 7)
        Me.FromDate.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.FromDate.Name = "FromDate"
        Me.FromDate.Size = New System.Drawing.Size(117, 20)
        Me.FromDate.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(2, 32)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "À:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(2, 8)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "De:"
        '
        'ToDate
        '
        Me.ToDate.Location = New System.Drawing.Point(29, 32)
        Me.ToDate.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ToDate.Name = "ToDate"
        Me.ToDate.Size = New System.Drawing.Size(117, 20)
        Me.ToDate.TabIndex = 14
        '
        'EtiquetteImpressionsViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Thistle
        Me.Controls.Add(Me.ToDate)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.FromDate)
        Me.Controls.Add(Me.ProduitFilter)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.UtilisateurFilter)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.EtiquetteFilter)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ApplicationFilter)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RefreshButton)
        Me.Controls.Add(Me.DataGridView)
        Me.Controls.Add(Me.PrintButton)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "EtiquetteImpressionsViewer"
        Me.Size = New System.Drawing.Size(764, 414)
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrintButton As System.Windows.Forms.Button
    Friend WithEvents DataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents RefreshButton As IconButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ApplicationFilter As System.Windows.Forms.ComboBox
    Friend WithEvents EtiquetteFilter As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UtilisateurFilter As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents ProduitFilter As Brivorio.Util.GUI.ComboBoxButton
    Friend WithEvents DateExpirationColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CountColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ApplicationColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EtiquetteColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UtilisateurColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProduitColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WeightColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValeurNutritiveColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DescriptionComboColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NumeroLotColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProvenanceColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DateCreationColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FromDate As DateTimePicker
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents ToDate As DateTimePicker
End Class
