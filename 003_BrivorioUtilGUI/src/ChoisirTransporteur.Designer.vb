Partial Class ChoisirTransporteur
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChoisirTransporteur))
        Me.BtnChoisir = New System.Windows.Forms.Button()
        Me.DgvListeTransporteurs = New System.Windows.Forms.DataGridView()
        CType(Me.DgvListeTransporteurs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnChoisir
        '
        Me.BtnChoisir.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnChoisir.Location = New System.Drawing.Point(394, 423)
        Me.BtnChoisir.Name = "BtnChoisir"
        Me.BtnChoisir.Size = New System.Drawing.Size(124, 36)
        Me.BtnChoisir.TabIndex = 0
        Me.BtnChoisir.Text = "Choisir"
        Me.BtnChoisir.UseVisualStyleBackColor = True
        '
        'DgvListeTransporteurs
        '
        Me.DgvListeTransporteurs.AllowUserToAddRows = False
        Me.DgvListeTransporteurs.AllowUserToResizeRows = False
        Me.DgvListeTransporteurs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvListeTransporteurs.Location = New System.Drawing.Point(12, 12)
        Me.DgvListeTransporteurs.MultiSelect = False
        Me.DgvListeTransporteurs.Name = "DgvListeTransporteurs"
        Me.DgvListeTransporteurs.ReadOnly = True
        Me.DgvListeTransporteurs.RowHeadersVisible = False
        Me.DgvListeTransporteurs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvListeTransporteurs.Size = New System.Drawing.Size(506, 394)
        Me.DgvListeTransporteurs.TabIndex = 1
        '
        'ChoisirTransporteur
        '
        Me.ClientSize = New System.Drawing.Size(530, 471)
        Me.Controls.Add(Me.DgvListeTransporteurs)
        Me.Controls.Add(Me.BtnChoisir)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ChoisirTransporteur"
        Me.Text = "Choisir un transporteur"
        CType(Me.DgvListeTransporteurs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnChoisir As Button
    Friend WithEvents DgvListeTransporteurs As DataGridView
End Class
