Namespace Etiquette
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoDropDown
    Inherits Brivorio.Util.GUI.ComboBoxDropDown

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
        Dim TexteNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Général")
        Dim ProduitNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Produit")
        Dim PaquetNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Paquet")
        Dim ComboNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Combo")
        Dim RecetteNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Recette")
        Dim MiscNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Divers")
        Me.TreeView = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'TreeView
        '
        Me.TreeView.Location = New System.Drawing.Point(0, 0)
        Me.TreeView.Name = "TreeView"
        TexteNode1.Name = "TexteNode"
        TexteNode1.Text = "Texte"
        ProduitNode1.Name = "ProduitNode"
        ProduitNode1.Text = "Produit"
        PaquetNode1.Name = "PaquetNode"
        PaquetNode1.Text = "Paquet"
        ComboNode1.Name = "ComboNode"
        ComboNode1.Text = "Combo"
        RecetteNode1.Name = "RecetteNode"
        RecetteNode1.Text = "Recette"
        MiscNode1.Name = "MiscNode"
        MiscNode1.Text = "Divers"
        Me.TreeView.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TexteNode1, ProduitNode1, PaquetNode1, ComboNode1, RecetteNode1, MiscNode1})
        Me.TreeView.Size = New System.Drawing.Size(234, 284)
        Me.TreeView.TabIndex = 0
        '
        'InfoDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(232, 282)
        Me.Controls.Add(Me.TreeView)
        Me.Name = "InfoDialog"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeView As System.Windows.Forms.TreeView

End Class
End Namespace
