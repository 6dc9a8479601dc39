<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RechercheMembre
  Inherits ComboBoxDropDown

  'Form remplace la méthode Dispose pour nettoyer la liste des composants.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Requise par le concepteur Windows Form
  Private components As System.ComponentModel.IContainer

  'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
  'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
  'Ne la modifiez pas à l'aide de l'éditeur de code.
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
	Me.RechercheIndicatorLabel2 = New System.Windows.Forms.Label()
	Me.SearchTextBox = New System.Windows.Forms.TextBox()
	Me.ListView = New System.Windows.Forms.ListView()
	Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
	Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
	Me.SuspendLayout()
	'
	'RechercheIndicatorLabel2
	'
	Me.RechercheIndicatorLabel2.AutoSize = True
	Me.RechercheIndicatorLabel2.Location = New System.Drawing.Point(3, 6)
	Me.RechercheIndicatorLabel2.Name = "RechercheIndicatorLabel2"
	Me.RechercheIndicatorLabel2.Size = New System.Drawing.Size(63, 13)
	Me.RechercheIndicatorLabel2.TabIndex = 15
	Me.RechercheIndicatorLabel2.Text = "Recherche:"
	'
	'SearchTextBox
	'
	Me.SearchTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
	Me.SearchTextBox.Location = New System.Drawing.Point(70, 3)
	Me.SearchTextBox.Name = "SearchTextBox"
	Me.SearchTextBox.Size = New System.Drawing.Size(222, 20)
	Me.SearchTextBox.TabIndex = 14
	'
	'ListView
	'
	Me.ListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
				Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
	Me.ListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9, Me.ColumnHeader10})
	Me.ListView.FullRowSelect = True
	Me.ListView.HideSelection = False
	Me.ListView.Location = New System.Drawing.Point(3, 28)
	Me.ListView.Name = "ListView"
	Me.ListView.Size = New System.Drawing.Size(288, 166)
	Me.ListView.TabIndex = 13
	Me.ListView.UseCompatibleStateImageBehavior = False
	Me.ListView.View = System.Windows.Forms.View.Details
	'
	'ColumnHeader9
	'
	Me.ColumnHeader9.Text = "Numéro"
	'
	'ColumnHeader10
	'
	Me.ColumnHeader10.Text = "Nom"
	'
	'RechercheMembre
	'
	Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
	Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
	Me.BackColor = System.Drawing.Color.Moccasin
	Me.Controls.Add(Me.RechercheIndicatorLabel2)
	Me.Controls.Add(Me.SearchTextBox)
	Me.Controls.Add(Me.ListView)
	Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
	Me.Name = "RechercheMembre"
	Me.Size = New System.Drawing.Size(293, 196)
	Me.ResumeLayout(False)
	Me.PerformLayout()

  End Sub
	Friend WithEvents RechercheIndicatorLabel2 As Label
	Friend WithEvents SearchTextBox As TextBox
	Friend WithEvents ListView As ListView
	Friend WithEvents ColumnHeader9 As ColumnHeader
	Friend WithEvents ColumnHeader10 As ColumnHeader
End Class
