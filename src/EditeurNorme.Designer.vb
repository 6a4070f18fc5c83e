Partial Class EditeurNorme
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Valeur As System.Windows.Forms.TextBox
    Friend WithEvents BoutonAide As System.Windows.Forms.Button
    Friend WithEvents BoutonAnnule As System.Windows.Forms.Button
    Friend WithEvents BoutonValide As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Titre As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EditeurNorme))
        Me.Valeur = New System.Windows.Forms.TextBox
        Me.BoutonAide = New System.Windows.Forms.Button
        Me.BoutonAnnule = New System.Windows.Forms.Button
        Me.BoutonValide = New System.Windows.Forms.Button
        Me.Titre = New System.Windows.Forms.Label
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'Valeur
        '
        Me.Valeur.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Valeur.Location = New System.Drawing.Point(8, 40)
        Me.Valeur.Name = "Valeur"
        Me.Valeur.Size = New System.Drawing.Size(240, 26)
        Me.Valeur.TabIndex = 0
        Me.Valeur.Text = "Valeur"
        Me.Valeur.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BoutonAide
        '
        Me.BoutonAide.Location = New System.Drawing.Point(8, 72)
        Me.BoutonAide.Name = "BoutonAide"
        Me.BoutonAide.Size = New System.Drawing.Size(72, 24)
        Me.BoutonAide.TabIndex = 1
        Me.BoutonAide.Text = "AIDE"
        '
        'BoutonAnnule
        '
        Me.BoutonAnnule.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BoutonAnnule.Location = New System.Drawing.Point(88, 72)
        Me.BoutonAnnule.Name = "BoutonAnnule"
        Me.BoutonAnnule.Size = New System.Drawing.Size(72, 24)
        Me.BoutonAnnule.TabIndex = 2
        Me.BoutonAnnule.Text = "ANNULE"
        '
        'BoutonValide
        '
        Me.BoutonValide.Location = New System.Drawing.Point(168, 72)
        Me.BoutonValide.Name = "BoutonValide"
        Me.BoutonValide.Size = New System.Drawing.Size(72, 24)
        Me.BoutonValide.TabIndex = 3
        Me.BoutonValide.Text = "VALIDE"
        '
        'Titre
        '
        Me.Titre.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Titre.Location = New System.Drawing.Point(8, 8)
        Me.Titre.Name = "Titre"
        Me.Titre.Size = New System.Drawing.Size(240, 24)
        Me.Titre.TabIndex = 4
        Me.Titre.Text = "TITRE"
        Me.Titre.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EditeurNorme
        '
        Me.AcceptButton = Me.BoutonValide
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BoutonAnnule
        Me.ClientSize = New System.Drawing.Size(250, 104)
        Me.ControlBox = False
        Me.Controls.Add(Me.Titre)
        Me.Controls.Add(Me.BoutonValide)
        Me.Controls.Add(Me.BoutonAnnule)
        Me.Controls.Add(Me.BoutonAide)
        Me.Controls.Add(Me.Valeur)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EditeurNorme"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub

End Class
