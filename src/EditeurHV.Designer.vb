<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditeurHV
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Horizontale As System.Windows.Forms.TextBox
    Friend WithEvents Verticale As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MnuEditer As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCopier As System.Windows.Forms.MenuItem
    Friend WithEvents MnuColler As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonValider As System.Windows.Forms.Button
    Friend WithEvents BoutonAnnuler As System.Windows.Forms.Button
    Friend WithEvents MnuAfficher As System.Windows.Forms.MenuItem
    Friend WithEvents MnuEntiers As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDécimales As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents MnuAide As System.Windows.Forms.MenuItem

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de codes.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EditeurHV))
        Me.Horizontale = New System.Windows.Forms.TextBox
        Me.Verticale = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MnuEditer = New System.Windows.Forms.MenuItem
        Me.MnuCopier = New System.Windows.Forms.MenuItem
        Me.MnuColler = New System.Windows.Forms.MenuItem
        Me.MnuAfficher = New System.Windows.Forms.MenuItem
        Me.MnuEntiers = New System.Windows.Forms.MenuItem
        Me.MnuDécimales = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MnuAide = New System.Windows.Forms.MenuItem
        Me.BoutonValider = New System.Windows.Forms.Button
        Me.BoutonAnnuler = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'Horizontale
        '
        Me.Horizontale.Location = New System.Drawing.Point(112, 8)
        Me.Horizontale.Name = "Horizontale"
        Me.Horizontale.Size = New System.Drawing.Size(96, 26)
        Me.Horizontale.TabIndex = 0
        Me.Horizontale.Text = ""
        Me.Horizontale.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Verticale
        '
        Me.Verticale.Location = New System.Drawing.Point(112, 48)
        Me.Verticale.Name = "Verticale"
        Me.Verticale.Size = New System.Drawing.Size(96, 26)
        Me.Verticale.TabIndex = 1
        Me.Verticale.Text = ""
        Me.Verticale.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Horizontale"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Verticale"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuEditer, Me.MnuAfficher, Me.MenuItem5, Me.MnuAide})
        '
        'MnuEditer
        '
        Me.MnuEditer.Index = 0
        Me.MnuEditer.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuCopier, Me.MnuColler})
        Me.MnuEditer.Text = "Editer"
        '
        'MnuCopier
        '
        Me.MnuCopier.Index = 0
        Me.MnuCopier.Text = "Copier"
        '
        'MnuColler
        '
        Me.MnuColler.Enabled = False
        Me.MnuColler.Index = 1
        Me.MnuColler.Text = "Coller"
        '
        'MnuAfficher
        '
        Me.MnuAfficher.Index = 1
        Me.MnuAfficher.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuEntiers, Me.MnuDécimales})
        Me.MnuAfficher.Text = "Affichage"
        '
        'MnuEntiers
        '
        Me.MnuEntiers.Index = 0
        Me.MnuEntiers.Text = "Entiers"
        '
        'MnuDécimales
        '
        Me.MnuDécimales.Enabled = False
        Me.MnuDécimales.Index = 1
        Me.MnuDécimales.Text = "2 décimales"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.Text = "Infos"
        '
        'MnuAide
        '
        Me.MnuAide.Index = 3
        Me.MnuAide.Text = "Aide  ?"
        '
        'BoutonValider
        '
        Me.BoutonValider.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BoutonValider.Location = New System.Drawing.Point(170, 99)
        Me.BoutonValider.Name = "BoutonValider"
        Me.BoutonValider.Size = New System.Drawing.Size(72, 24)
        Me.BoutonValider.TabIndex = 5
        Me.BoutonValider.Text = "Valider"
        '
        'BoutonAnnuler
        '
        Me.BoutonAnnuler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BoutonAnnuler.Location = New System.Drawing.Point(95, 99)
        Me.BoutonAnnuler.Name = "BoutonAnnuler"
        Me.BoutonAnnuler.Size = New System.Drawing.Size(72, 24)
        Me.BoutonAnnuler.TabIndex = 6
        Me.BoutonAnnuler.Text = "Annuler"
        '
        'EditeurHV
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 19)
        Me.ClientSize = New System.Drawing.Size(248, 134)
        Me.ControlBox = False
        Me.Controls.Add(Me.BoutonAnnuler)
        Me.Controls.Add(Me.BoutonValider)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Verticale)
        Me.Controls.Add(Me.Horizontale)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "EditeurHV"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "POSITION DU POINT"
        Me.ResumeLayout(False)

    End Sub
End Class
