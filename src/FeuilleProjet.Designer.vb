Partial Class FeuilleProjet
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Imprimante As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Unité1 As System.Windows.Forms.RadioButton
    Friend WithEvents Unité10 As System.Windows.Forms.RadioButton
    Friend WithEvents Unité100 As System.Windows.Forms.RadioButton
    Friend WithEvents Unité1000 As System.Windows.Forms.RadioButton
    Friend WithEvents UnitéAutre As System.Windows.Forms.RadioButton
    Friend WithEvents mmUnité As System.Windows.Forms.TextBox
    Friend WithEvents ValXmini As System.Windows.Forms.TextBox
    Friend WithEvents ValXmaxi As System.Windows.Forms.TextBox
    Friend WithEvents ValYmini As System.Windows.Forms.TextBox
    Friend WithEvents ValYmaxi As System.Windows.Forms.TextBox
    Friend WithEvents ValZmini As System.Windows.Forms.TextBox
    Friend WithEvents ValZmaxi As System.Windows.Forms.TextBox
    Friend WithEvents ChoixEchelle As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents FormatVertical As System.Windows.Forms.RadioButton
    Friend WithEvents FormatHorizontal As System.Windows.Forms.RadioButton
    Friend WithEvents TitreEspace As System.Windows.Forms.Label
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents ChoixFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents BoutonNouveauDessin As System.Windows.Forms.Button
    Friend WithEvents BoutonModèle3D As System.Windows.Forms.Button

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FeuilleProjet))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.mmUnité = New System.Windows.Forms.TextBox
        Me.UnitéAutre = New System.Windows.Forms.RadioButton
        Me.Unité1000 = New System.Windows.Forms.RadioButton
        Me.Unité100 = New System.Windows.Forms.RadioButton
        Me.Unité10 = New System.Windows.Forms.RadioButton
        Me.Unité1 = New System.Windows.Forms.RadioButton
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label13 = New System.Windows.Forms.Label
        Me.BoutonModèle3D = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ValZmaxi = New System.Windows.Forms.TextBox
        Me.ValZmini = New System.Windows.Forms.TextBox
        Me.ValYmaxi = New System.Windows.Forms.TextBox
        Me.ValYmini = New System.Windows.Forms.TextBox
        Me.ValXmaxi = New System.Windows.Forms.TextBox
        Me.ValXmini = New System.Windows.Forms.TextBox
        Me.TitreEspace = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.BoutonNouveauDessin = New System.Windows.Forms.Button
        Me.ChoixFormat = New System.Windows.Forms.ComboBox
        Me.FormatHorizontal = New System.Windows.Forms.RadioButton
        Me.FormatVertical = New System.Windows.Forms.RadioButton
        Me.Label12 = New System.Windows.Forms.Label
        Me.ChoixEchelle = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Imprimante = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.ItemSize = New System.Drawing.Size(120, 30)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(368, 284)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.mmUnité)
        Me.TabPage1.Controls.Add(Me.UnitéAutre)
        Me.TabPage1.Controls.Add(Me.Unité1000)
        Me.TabPage1.Controls.Add(Me.Unité100)
        Me.TabPage1.Controls.Add(Me.Unité10)
        Me.TabPage1.Controls.Add(Me.Unité1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(360, 246)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Unité"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(251, 192)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 24)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "mm"
        '
        'mmUnité
        '
        Me.mmUnité.Enabled = False
        Me.mmUnité.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mmUnité.Location = New System.Drawing.Point(184, 189)
        Me.mmUnité.Name = "mmUnité"
        Me.mmUnité.Size = New System.Drawing.Size(64, 20)
        Me.mmUnité.TabIndex = 5
        Me.mmUnité.Text = "25.4"
        Me.mmUnité.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'UnitéAutre
        '
        Me.UnitéAutre.Location = New System.Drawing.Point(110, 183)
        Me.UnitéAutre.Name = "UnitéAutre"
        Me.UnitéAutre.Size = New System.Drawing.Size(72, 24)
        Me.UnitéAutre.TabIndex = 4
        Me.UnitéAutre.Text = "Autre :"
        '
        'Unité1000
        '
        Me.Unité1000.Location = New System.Drawing.Point(111, 143)
        Me.Unité1000.Name = "Unité1000"
        Me.Unité1000.Size = New System.Drawing.Size(112, 24)
        Me.Unité1000.TabIndex = 3
        Me.Unité1000.Text = "Mètre"
        '
        'Unité100
        '
        Me.Unité100.Location = New System.Drawing.Point(111, 102)
        Me.Unité100.Name = "Unité100"
        Me.Unité100.Size = New System.Drawing.Size(112, 24)
        Me.Unité100.TabIndex = 2
        Me.Unité100.Text = "Décimètre"
        '
        'Unité10
        '
        Me.Unité10.Location = New System.Drawing.Point(112, 62)
        Me.Unité10.Name = "Unité10"
        Me.Unité10.Size = New System.Drawing.Size(112, 24)
        Me.Unité10.TabIndex = 1
        Me.Unité10.Text = "Centimètre"
        '
        'Unité1
        '
        Me.Unité1.Checked = True
        Me.Unité1.Location = New System.Drawing.Point(108, 26)
        Me.Unité1.Name = "Unité1"
        Me.Unité1.Size = New System.Drawing.Size(112, 24)
        Me.Unité1.TabIndex = 0
        Me.Unité1.TabStop = True
        Me.Unité1.Text = "Millimètre"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.BoutonModèle3D)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.ValZmaxi)
        Me.TabPage2.Controls.Add(Me.ValZmini)
        Me.TabPage2.Controls.Add(Me.ValYmaxi)
        Me.TabPage2.Controls.Add(Me.ValYmini)
        Me.TabPage2.Controls.Add(Me.ValXmaxi)
        Me.TabPage2.Controls.Add(Me.ValXmini)
        Me.TabPage2.Controls.Add(Me.TitreEspace)
        Me.TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(360, 246)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Projet 3D"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(57, 203)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(92, 22)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Affichage"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BoutonModèle3D
        '
        Me.BoutonModèle3D.Location = New System.Drawing.Point(153, 197)
        Me.BoutonModèle3D.Name = "BoutonModèle3D"
        Me.BoutonModèle3D.Size = New System.Drawing.Size(100, 28)
        Me.BoutonModèle3D.TabIndex = 13
        Me.BoutonModèle3D.Text = "Modèle 3D"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(185, 149)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 24)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Z maxi"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(187, 102)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 24)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Y maxi"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(184, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 24)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "X maxi"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(9, 151)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 24)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Z mini"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 24)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Y mini"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 24)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "X mini"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ValZmaxi
        '
        Me.ValZmaxi.Location = New System.Drawing.Point(248, 150)
        Me.ValZmaxi.Name = "ValZmaxi"
        Me.ValZmaxi.Size = New System.Drawing.Size(72, 26)
        Me.ValZmaxi.TabIndex = 6
        Me.ValZmaxi.Text = "100"
        Me.ValZmaxi.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ValZmini
        '
        Me.ValZmini.Location = New System.Drawing.Point(72, 150)
        Me.ValZmini.Name = "ValZmini"
        Me.ValZmini.Size = New System.Drawing.Size(72, 26)
        Me.ValZmini.TabIndex = 5
        Me.ValZmini.Text = "-100"
        Me.ValZmini.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ValYmaxi
        '
        Me.ValYmaxi.Location = New System.Drawing.Point(248, 101)
        Me.ValYmaxi.Name = "ValYmaxi"
        Me.ValYmaxi.Size = New System.Drawing.Size(72, 26)
        Me.ValYmaxi.TabIndex = 4
        Me.ValYmaxi.Text = "100"
        Me.ValYmaxi.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ValYmini
        '
        Me.ValYmini.Location = New System.Drawing.Point(72, 98)
        Me.ValYmini.Name = "ValYmini"
        Me.ValYmini.Size = New System.Drawing.Size(72, 26)
        Me.ValYmini.TabIndex = 3
        Me.ValYmini.Text = "-100"
        Me.ValYmini.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ValXmaxi
        '
        Me.ValXmaxi.Location = New System.Drawing.Point(248, 48)
        Me.ValXmaxi.Name = "ValXmaxi"
        Me.ValXmaxi.Size = New System.Drawing.Size(72, 26)
        Me.ValXmaxi.TabIndex = 2
        Me.ValXmaxi.Text = "100"
        Me.ValXmaxi.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ValXmini
        '
        Me.ValXmini.Location = New System.Drawing.Point(72, 48)
        Me.ValXmini.Name = "ValXmini"
        Me.ValXmini.Size = New System.Drawing.Size(72, 26)
        Me.ValXmini.TabIndex = 1
        Me.ValXmini.Text = "-100"
        Me.ValXmini.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TitreEspace
        '
        Me.TitreEspace.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitreEspace.Location = New System.Drawing.Point(16, 8)
        Me.TitreEspace.Name = "TitreEspace"
        Me.TitreEspace.Size = New System.Drawing.Size(328, 24)
        Me.TitreEspace.TabIndex = 0
        Me.TitreEspace.Text = "ESPACE DE TRAVAIL (mm)"
        Me.TitreEspace.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.BoutonNouveauDessin)
        Me.TabPage3.Controls.Add(Me.ChoixFormat)
        Me.TabPage3.Controls.Add(Me.FormatHorizontal)
        Me.TabPage3.Controls.Add(Me.FormatVertical)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Controls.Add(Me.ChoixEchelle)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.Imprimante)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Location = New System.Drawing.Point(4, 34)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(360, 246)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Dessin"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(25, 198)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 24)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Affichage"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BoutonNouveauDessin
        '
        Me.BoutonNouveauDessin.Location = New System.Drawing.Point(136, 194)
        Me.BoutonNouveauDessin.Name = "BoutonNouveauDessin"
        Me.BoutonNouveauDessin.Size = New System.Drawing.Size(134, 27)
        Me.BoutonNouveauDessin.TabIndex = 12
        Me.BoutonNouveauDessin.Text = "Nouveau dessin"
        '
        'ChoixFormat
        '
        Me.ChoixFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ChoixFormat.Enabled = False
        Me.ChoixFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChoixFormat.Items.AddRange(New Object() {"A4 297 x 210", "A3 420 x 297", "A2 594 x 420", "A1 840 x 594", "A0 1188 x 840"})
        Me.ChoixFormat.Location = New System.Drawing.Point(23, 66)
        Me.ChoixFormat.MaxDropDownItems = 5
        Me.ChoixFormat.Name = "ChoixFormat"
        Me.ChoixFormat.Size = New System.Drawing.Size(136, 28)
        Me.ChoixFormat.TabIndex = 11
        '
        'FormatHorizontal
        '
        Me.FormatHorizontal.Checked = True
        Me.FormatHorizontal.Enabled = False
        Me.FormatHorizontal.Location = New System.Drawing.Point(224, 152)
        Me.FormatHorizontal.Name = "FormatHorizontal"
        Me.FormatHorizontal.Size = New System.Drawing.Size(128, 24)
        Me.FormatHorizontal.TabIndex = 10
        Me.FormatHorizontal.TabStop = True
        Me.FormatHorizontal.Text = "Paysage"
        '
        'FormatVertical
        '
        Me.FormatVertical.Location = New System.Drawing.Point(224, 120)
        Me.FormatVertical.Name = "FormatVertical"
        Me.FormatVertical.Size = New System.Drawing.Size(128, 24)
        Me.FormatVertical.TabIndex = 9
        Me.FormatVertical.Text = "Portrait"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(232, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 24)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Echelle"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChoixEchelle
        '
        Me.ChoixEchelle.Enabled = False
        Me.ChoixEchelle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChoixEchelle.Items.AddRange(New Object() {"1 / 10000", "1 / 5000", "1 / 2000", "1 / 1000", "1 / 500", "1 / 200", "1 / 100", "1 / 50", "1 / 20", "1 / 10", "1 / 5", "1 / 2", "1 / 1", "2", "5", "10"})
        Me.ChoixEchelle.Location = New System.Drawing.Point(224, 72)
        Me.ChoixEchelle.MaxDropDownItems = 16
        Me.ChoixEchelle.Name = "ChoixEchelle"
        Me.ChoixEchelle.Size = New System.Drawing.Size(96, 28)
        Me.ChoixEchelle.TabIndex = 7
        Me.ChoixEchelle.Text = "1 / 10000"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 112)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(168, 24)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Imprimante par défaut"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(152, 24)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Format de dessin"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Imprimante
        '
        Me.Imprimante.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Imprimante.Location = New System.Drawing.Point(24, 144)
        Me.Imprimante.Name = "Imprimante"
        Me.Imprimante.ReadOnly = True
        Me.Imprimante.Size = New System.Drawing.Size(136, 26)
        Me.Imprimante.TabIndex = 4
        Me.Imprimante.Text = "Par défaut"
        Me.Imprimante.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(344, 24)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "MiCôPlan"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FeuilleProjet
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(368, 270)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FeuilleProjet"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CREATION DE PROJET"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
