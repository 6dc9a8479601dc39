<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValeurNutritiveDialog
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValeurNutritiveDialog))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CategoriesComboBox = New System.Windows.Forms.ComboBox()
        Me.ClearFoodsButton = New System.Windows.Forms.Button()
        Me.SearchButton = New System.Windows.Forms.Button()
        Me.FoodListBox = New System.Windows.Forms.ListBox()
        Me.SearchFoodBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.AfficherToutesLesMesures = New System.Windows.Forms.Button()
        Me.ClearButtonMeasures = New System.Windows.Forms.Button()
        Me.RechercheMesureLabel = New System.Windows.Forms.Label()
        Me.SearchMeasureBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MeasureListBox = New System.Windows.Forms.ListBox()
        Me.ElementHost1 = New System.Windows.Forms.Integration.ElementHost()
        Me.Selectionner = New System.Windows.Forms.Button()
        Me.Annuler = New System.Windows.Forms.Button()
        Me.ClearValeurNutritive = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Blue
        Me.Panel1.Controls.Add(Me.CategoriesComboBox)
        Me.Panel1.Controls.Add(Me.ClearFoodsButton)
        Me.Panel1.Controls.Add(Me.SearchButton)
        Me.Panel1.Controls.Add(Me.FoodListBox)
        Me.Panel1.Controls.Add(Me.SearchFoodBox)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(609, 271)
        Me.Panel1.TabIndex = 1
        '
        'CategoriesComboBox
        '
        Me.CategoriesComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CategoriesComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CategoriesComboBox.FormattingEnabled = True
        Me.CategoriesComboBox.Location = New System.Drawing.Point(286, 6)
        Me.CategoriesComboBox.Name = "CategoriesComboBox"
        Me.CategoriesComboBox.Size = New System.Drawing.Size(159, 21)
        Me.CategoriesComboBox.TabIndex = 6
        '
        'ClearFoodsButton
        '
        Me.ClearFoodsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClearFoodsButton.Location = New System.Drawing.Point(536, 5)
        Me.ClearFoodsButton.Name = "ClearFoodsButton"
        Me.ClearFoodsButton.Size = New System.Drawing.Size(70, 23)
        Me.ClearFoodsButton.TabIndex = 5
        Me.ClearFoodsButton.Text = "Effacer"
        Me.ClearFoodsButton.UseVisualStyleBackColor = True
        '
        'SearchButton
        '
        Me.SearchButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchButton.Location = New System.Drawing.Point(451, 5)
        Me.SearchButton.Name = "SearchButton"
        Me.SearchButton.Size = New System.Drawing.Size(79, 23)
        Me.SearchButton.TabIndex = 4
        Me.SearchButton.Text = "Recherche"
        Me.SearchButton.UseVisualStyleBackColor = True
        '
        'FoodListBox
        '
        Me.FoodListBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FoodListBox.DisplayMember = "FoodDescriptionF"
        Me.FoodListBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FoodListBox.FormattingEnabled = True
        Me.FoodListBox.HorizontalScrollbar = True
        Me.FoodListBox.IntegralHeight = False
        Me.FoodListBox.ItemHeight = 20
        Me.FoodListBox.Location = New System.Drawing.Point(3, 33)
        Me.FoodListBox.Name = "FoodListBox"
        Me.FoodListBox.Size = New System.Drawing.Size(603, 235)
        Me.FoodListBox.TabIndex = 3
        '
        'SearchFoodBox
        '
        Me.SearchFoodBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchFoodBox.Location = New System.Drawing.Point(72, 7)
        Me.SearchFoodBox.Name = "SearchFoodBox"
        Me.SearchFoodBox.Size = New System.Drawing.Size(208, 20)
        Me.SearchFoodBox.TabIndex = 2
        Me.SearchFoodBox.Text = "morue atlantique cru"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Recherche:"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Controls.Add(Me.AfficherToutesLesMesures)
        Me.Panel2.Controls.Add(Me.ClearButtonMeasures)
        Me.Panel2.Controls.Add(Me.RechercheMesureLabel)
        Me.Panel2.Controls.Add(Me.SearchMeasureBox)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.MeasureListBox)
        Me.Panel2.Location = New System.Drawing.Point(12, 289)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(609, 229)
        Me.Panel2.TabIndex = 2
        '
        'AfficherToutesLesMesures
        '
        Me.AfficherToutesLesMesures.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AfficherToutesLesMesures.Location = New System.Drawing.Point(451, 5)
        Me.AfficherToutesLesMesures.Name = "AfficherToutesLesMesures"
        Me.AfficherToutesLesMesures.Size = New System.Drawing.Size(155, 23)
        Me.AfficherToutesLesMesures.TabIndex = 7
        Me.AfficherToutesLesMesures.Text = "Afficher toutes les mesures"
        Me.AfficherToutesLesMesures.UseVisualStyleBackColor = True
        '
        'ClearButtonMeasures
        '
        Me.ClearButtonMeasures.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClearButtonMeasures.Location = New System.Drawing.Point(536, 5)
        Me.ClearButtonMeasures.Name = "ClearButtonMeasures"
        Me.ClearButtonMeasures.Size = New System.Drawing.Size(70, 23)
        Me.ClearButtonMeasures.TabIndex = 6
        Me.ClearButtonMeasures.Text = "Effacer"
        Me.ClearButtonMeasures.UseVisualStyleBackColor = True
        '
        'RechercheMesureLabel
        '
        Me.RechercheMesureLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RechercheMesureLabel.AutoSize = True
        Me.RechercheMesureLabel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.RechercheMesureLabel.Location = New System.Drawing.Point(306, 10)
        Me.RechercheMesureLabel.Name = "RechercheMesureLabel"
        Me.RechercheMesureLabel.Size = New System.Drawing.Size(63, 13)
        Me.RechercheMesureLabel.TabIndex = 3
        Me.RechercheMesureLabel.Text = "Recherche:"
        '
        'SearchMeasureBox
        '
        Me.SearchMeasureBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchMeasureBox.Location = New System.Drawing.Point(375, 7)
        Me.SearchMeasureBox.Name = "SearchMeasureBox"
        Me.SearchMeasureBox.Size = New System.Drawing.Size(155, 20)
        Me.SearchMeasureBox.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Sélectionnez une portion:"
        '
        'MeasureListBox
        '
        Me.MeasureListBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MeasureListBox.DisplayMember = "MeasureDescriptionF"
        Me.MeasureListBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MeasureListBox.FormattingEnabled = True
        Me.MeasureListBox.IntegralHeight = False
        Me.MeasureListBox.ItemHeight = 20
        Me.MeasureListBox.Location = New System.Drawing.Point(3, 33)
        Me.MeasureListBox.Name = "MeasureListBox"
        Me.MeasureListBox.Size = New System.Drawing.Size(603, 193)
        Me.MeasureListBox.TabIndex = 0
        '
        'ElementHost1
        '
        Me.ElementHost1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ElementHost1.Location = New System.Drawing.Point(627, 45)
        Me.ElementHost1.Name = "ElementHost1"
        Me.ElementHost1.Size = New System.Drawing.Size(267, 437)
        Me.ElementHost1.TabIndex = 4
        Me.ElementHost1.Text = "ElementHost2"
        Me.ElementHost1.Child = Nothing
        '
        'Selectionner
        '
        Me.Selectionner.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Selectionner.Location = New System.Drawing.Point(627, 488)
        Me.Selectionner.Name = "Selectionner"
        Me.Selectionner.Size = New System.Drawing.Size(131, 30)
        Me.Selectionner.TabIndex = 5
        Me.Selectionner.Text = "Sélectionner"
        Me.Selectionner.UseVisualStyleBackColor = True
        '
        'Annuler
        '
        Me.Annuler.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Annuler.Location = New System.Drawing.Point(764, 488)
        Me.Annuler.Name = "Annuler"
        Me.Annuler.Size = New System.Drawing.Size(130, 30)
        Me.Annuler.TabIndex = 6
        Me.Annuler.Text = "Annuler"
        Me.Annuler.UseVisualStyleBackColor = True
        '
        'ClearValeurNutritive
        '
        Me.ClearValeurNutritive.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClearValeurNutritive.Location = New System.Drawing.Point(821, 16)
        Me.ClearValeurNutritive.Name = "ClearValeurNutritive"
        Me.ClearValeurNutritive.Size = New System.Drawing.Size(70, 23)
        Me.ClearValeurNutritive.TabIndex = 7
        Me.ClearValeurNutritive.Text = "Effacer"
        Me.ClearValeurNutritive.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(627, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(185, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Cliquez sur une valeur pour la modifier"
        '
        'ValeurNutritiveDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(903, 528)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ClearValeurNutritive)
        Me.Controls.Add(Me.Annuler)
        Me.Controls.Add(Me.Selectionner)
        Me.Controls.Add(Me.ElementHost1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ValeurNutritiveDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SearchFoodBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents FoodListBox As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MeasureListBox As System.Windows.Forms.ListBox
    Friend WithEvents ElementHost1 As System.Windows.Forms.Integration.ElementHost
    Friend WithEvents Selectionner As System.Windows.Forms.Button
    Friend WithEvents Annuler As System.Windows.Forms.Button
    Friend WithEvents SearchButton As System.Windows.Forms.Button
    Friend WithEvents ClearFoodsButton As System.Windows.Forms.Button
    Friend WithEvents RechercheMesureLabel As System.Windows.Forms.Label
    Friend WithEvents SearchMeasureBox As System.Windows.Forms.TextBox
    Friend WithEvents ClearButtonMeasures As System.Windows.Forms.Button
    Friend WithEvents ClearValeurNutritive As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents AfficherToutesLesMesures As System.Windows.Forms.Button
    Friend WithEvents CategoriesComboBox As System.Windows.Forms.ComboBox
End Class
