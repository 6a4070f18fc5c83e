' Builds the MDI main window's menus and handles the File, Windows and Help commands: quit, about
' box, help file, new project, new 2D drawing, 3D space window and save. The handlers share
' module-level state: the Géométrie and Traçabilité collections, NuméroPlanche, the project name
' Racine, the file path Fichier, DernierChemin and the Vues4 and FeuilleDessin window references.
' A new project asks to save, closes every child window, then resets that state before showing the
' project dialog. EnregistrerSous depends on the Save handler writing Fichier only when its dialog
' is confirmed.
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class FeuilleMère
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FeuilleMère))
        Me.MenuPrincipal = New System.Windows.Forms.MainMenu
        Me.MnuFichier = New System.Windows.Forms.MenuItem
        Me.MnuFichierOuvrir = New System.Windows.Forms.MenuItem
        Me.MnuFichierEnregistrer = New System.Windows.Forms.MenuItem
        Me.MnuFichierNouveau = New System.Windows.Forms.MenuItem
        Me.Séparateur2 = New System.Windows.Forms.MenuItem
        Me.MnuFichierDernier = New System.Windows.Forms.MenuItem
        Me.MnuFichierRécents = New System.Windows.Forms.MenuItem
        Me.MnuFichierRécent1 = New System.Windows.Forms.MenuItem
        Me.MnuFichierRécent2 = New System.Windows.Forms.MenuItem
        Me.MnuFichierRécent3 = New System.Windows.Forms.MenuItem
        Me.MnuFichierRécent4 = New System.Windows.Forms.MenuItem
        Me.MnuFichierRécent5 = New System.Windows.Forms.MenuItem
        Me.MnuFichierRécent6 = New System.Windows.Forms.MenuItem
        Me.MnuFichierRécent7 = New System.Windows.Forms.MenuItem
        Me.MnuFichierRécent8 = New System.Windows.Forms.MenuItem
        Me.Séparateur3 = New System.Windows.Forms.MenuItem
        Me.Séparateur1 = New System.Windows.Forms.MenuItem
        Me.MnuQuitter = New System.Windows.Forms.MenuItem
        Me.MnuOptions = New System.Windows.Forms.MenuItem
        Me.MnuFenêtres = New System.Windows.Forms.MenuItem
        Me.MnuFenêtreEspace3D = New System.Windows.Forms.MenuItem
        Me.MnuFenêtreNouveauDessin2D = New System.Windows.Forms.MenuItem
        Me.MnuAide = New System.Windows.Forms.MenuItem
        Me.MnuAbout = New System.Windows.Forms.MenuItem
        Me.MnuModEmploi = New System.Windows.Forms.MenuItem
        Me.MnuGuide = New System.Windows.Forms.MenuItem
        Me.MnuNorme = New System.Windows.Forms.MenuItem
        Me.MnuEffacerListe = New System.Windows.Forms.MenuItem
        Me.MenuContextuel = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MnuOCIA = New System.Windows.Forms.MenuItem
        Me.MenuPRO = New System.Windows.Forms.MenuItem
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        '
        'MenuPrincipal
        '
        Me.MenuPrincipal.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuFichier, Me.MnuOptions, Me.MnuFenêtres, Me.MnuAide})
        '
        'MnuFichier
        '
        Me.MnuFichier.Index = 0
        Me.MnuFichier.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuFichierOuvrir, Me.MnuFichierEnregistrer, Me.MnuFichierNouveau, Me.Séparateur2, Me.MnuFichierDernier, Me.MnuFichierRécents, Me.Séparateur3, Me.Séparateur1, Me.MnuQuitter})
        Me.MnuFichier.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.MnuFichier.Text = "Fichier"
        '
        'MnuFichierOuvrir
        '
        Me.MnuFichierOuvrir.Index = 0
        Me.MnuFichierOuvrir.Text = "Ouvrir"
        '
        'MnuFichierEnregistrer
        '
        Me.MnuFichierEnregistrer.Index = 1
        Me.MnuFichierEnregistrer.Text = "Enregistrer"
        '
        'MnuFichierNouveau
        '
        Me.MnuFichierNouveau.Index = 2
        Me.MnuFichierNouveau.Text = "Nouveau "
        '
        'Séparateur2
        '
        Me.Séparateur2.Index = 3
        Me.Séparateur2.Text = "-"
        '
        'MnuFichierDernier
        '
        Me.MnuFichierDernier.Index = 4
        Me.MnuFichierDernier.Text = "Dernier"
        '
        'MnuFichierRécents
        '
        Me.MnuFichierRécents.Index = 5
        Me.MnuFichierRécents.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuFichierRécent1, Me.MnuFichierRécent2, Me.MnuFichierRécent3, Me.MnuFichierRécent4, Me.MnuFichierRécent5, Me.MnuFichierRécent6, Me.MnuFichierRécent7, Me.MnuFichierRécent8})
        Me.MnuFichierRécents.Text = "Récents"
        '
        'MnuFichierRécent1
        '
        Me.MnuFichierRécent1.Index = 0
        Me.MnuFichierRécent1.Text = "Récent1"
        '
        'MnuFichierRécent2
        '
        Me.MnuFichierRécent2.Index = 1
        Me.MnuFichierRécent2.Text = "Récent2"
        Me.MnuFichierRécent2.Visible = False
        '
        'MnuFichierRécent3
        '
        Me.MnuFichierRécent3.Index = 2
        Me.MnuFichierRécent3.Text = "Récent3"
        Me.MnuFichierRécent3.Visible = False
        '
        'MnuFichierRécent4
        '
        Me.MnuFichierRécent4.Index = 3
        Me.MnuFichierRécent4.Text = "Récent4"
        Me.MnuFichierRécent4.Visible = False
        '
        'MnuFichierRécent5
        '
        Me.MnuFichierRécent5.Index = 4
        Me.MnuFichierRécent5.Text = "Récent5"
        Me.MnuFichierRécent5.Visible = False
        '
        'MnuFichierRécent6
        '
        Me.MnuFichierRécent6.Index = 5
        Me.MnuFichierRécent6.Text = "Récent6"
        Me.MnuFichierRécent6.Visible = False
        '
        'MnuFichierRécent7
        '
        Me.MnuFichierRécent7.Index = 6
        Me.MnuFichierRécent7.Text = "Récent7"
        Me.MnuFichierRécent7.Visible = False
        '
        'MnuFichierRécent8
        '
        Me.MnuFichierRécent8.Index = 7
        Me.MnuFichierRécent8.Text = "Récent8"
        Me.MnuFichierRécent8.Visible = False
        '
        'Séparateur3
        '
        Me.Séparateur3.Index = 6
        Me.Séparateur3.Text = "-"
        '
        'Séparateur1
        '
        Me.Séparateur1.Index = 7
        Me.Séparateur1.MergeOrder = 1
        Me.Séparateur1.Text = "-"
        '
        'MnuQuitter
        '
        Me.MnuQuitter.Index = 8
        Me.MnuQuitter.MergeOrder = 1
        Me.MnuQuitter.Text = "Quitter"
        '
        'MnuOptions
        '
        Me.MnuOptions.Index = 1
        Me.MnuOptions.Text = "Options"
        '
        'MnuFenêtres
        '
        Me.MnuFenêtres.Index = 2
        Me.MnuFenêtres.MdiList = True
        Me.MnuFenêtres.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuFenêtreEspace3D, Me.MnuFenêtreNouveauDessin2D})
        Me.MnuFenêtres.MergeOrder = 1
        Me.MnuFenêtres.Text = "Fenêtres"
        '
        'MnuFenêtreEspace3D
        '
        Me.MnuFenêtreEspace3D.Index = 0
        Me.MnuFenêtreEspace3D.Text = "Espace 3D"
        '
        'MnuFenêtreNouveauDessin2D
        '
        Me.MnuFenêtreNouveauDessin2D.Index = 1
        Me.MnuFenêtreNouveauDessin2D.Text = "Nouveau dessin 2D"
        '
        'MnuAide
        '
        Me.MnuAide.Index = 3
        Me.MnuAide.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuAbout, Me.MnuModEmploi, Me.MnuGuide, Me.MnuNorme})
        Me.MnuAide.MergeOrder = 1
        Me.MnuAide.Text = "Aide"
        '
        'MnuAbout
        '
        Me.MnuAbout.Index = 0
        Me.MnuAbout.Text = "A propos de SyveVik"
        '
        'MnuModEmploi
        '
        Me.MnuModEmploi.Index = 1
        Me.MnuModEmploi.Text = "Manuel de référence"
        '
        'MnuGuide
        '
        Me.MnuGuide.Index = 2
        Me.MnuGuide.Text = "Guide de l' utilisateur"
        '
        'MnuNorme
        '
        Me.MnuNorme.Index = 3
        Me.MnuNorme.Text = "Normes de dessin industriel"
        '
        'MnuEffacerListe
        '
        Me.MnuEffacerListe.Index = -1
        Me.MnuEffacerListe.Text = "Effacer la liste des fichiers récents"
        '
        'MenuContextuel
        '
        Me.MenuContextuel.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MnuOCIA, Me.MenuPRO})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Effacer la liste des fichiers récents"
        '
        'MnuOCIA
        '
        Me.MnuOCIA.Index = 1
        Me.MnuOCIA.Text = "OCIA"
        '
        'MenuPRO
        '
        Me.MenuPRO.Index = 2
        Me.MenuPRO.Text = "Activer la version PRO"
        '
        'FeuilleMère
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(712, 521)
        Me.ContextMenu = Me.MenuContextuel
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Menu = Me.MenuPrincipal
        Me.Name = "FeuilleMère"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

#End Region

    Private Sub MnuQuitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuQuitter.Click
        HelpProvider1.SetHelpKeyword(Me, "Quitter")
        ' Closing the MDI parent also closes its child windows.
        Me.Close()
    End Sub

    Private Sub MnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAbout.Click

        ' The about box shows the executing assembly's name, with " PRO" added when the PRO flag
        ' is set, and its version as major.minor.build, e.g. 2.1.340 gives "version 2.1.340". It
        ' is disposed once the modal dialog returns.
        Dim AboutVallevo As New FeuilleAbout
        AboutVallevo.Label1.Text = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        If PRO Then AboutVallevo.Label1.Text = AboutVallevo.Label1.Text & " PRO"
        AboutVallevo.Label2.Text = "version " & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major & "." & _
                   System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor & "." & _
                     System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Build
        AboutVallevo.Text = "Copyright RenroMex"
        AboutVallevo.ShowDialog()
        AboutVallevo.Dispose()

    End Sub

    Private Sub MnuModEmploi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuModEmploi.Click
        ' A backslash is inserted, so ChmPath is expected without a trailing separator.
        System.Windows.Forms.Help.ShowHelp(Me, ChmPath & "\Vallevo.chm")
    End Sub

    Private Sub MnuNouveauprojet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        ' With no open child there is nothing to save or close. Otherwise Yes saves to
        ' DernierChemin & Racine & ".cao", Cancel aborts, and Yes or No closes all children before
        ' the state reset.
        If Me.ActiveMdiChild Is Nothing Then

        Else

            Dim Réponse As MsgBoxResult
            Réponse = MsgBox("Enregistrer le projet en cours", (MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question), "Nouveau projet")
            If Réponse = MsgBoxResult.Yes Then
                Sauvegarde(DernierChemin & Racine & ".cao")
            End If

            If Réponse = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Dim E1 As Form
                ' MdiChildren returns an array, so closing forms does not change the sequence
                ' being walked.
                For Each E1 In Me.MdiChildren
                    E1.Dispose()
                    E1.Close()
                Next E1
            End If
        End If
        Géométrie = New Collection
        Traçabilité = New Collection
        NuméroPlanche = 0
        Dim FenêtreOptions As New FeuilleOptions
        FenêtreOptions.ShowDialog()
        FenêtreOptions.Dispose()

    End Sub

    Private Sub MnuNouveauDessin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim Bool As Boolean
        Bool = False
        Dim E1 As Form
        For Each E1 In Me.MdiChildren
            ' QuatreVues windows are detected by their full type name string, so renaming that
            ' class or its namespace breaks this test.
            If E1.GetType.ToString = "Vallevo.QuatreVues" Then
                Bool = True
            End If
        Next E1

        If Bool Then
            ' The existing 3D window is reused and put in "MiCôPlan" mode instead of creating a
            ' sheet.
            Vues4.Activate()
            Vues4.Mode = "MiCôPlan"
        Else
            FeuilleDessin = New Planche

            FeuilleDessin.MdiParent = Me

            ' Every other entry stays zero, giving rows (1,0,0), (0,0,-1) and (0,1,0): one nonzero
            ' entry per row and column.
            FeuilleDessin.Dessin1.Matrice = New Double(2, 2) {}
            FeuilleDessin.Dessin1.Matrice(0, 0) = 1
            FeuilleDessin.Dessin1.Matrice(2, 1) = 1
            FeuilleDessin.Dessin1.Matrice(1, 2) = -1
            FeuilleDessin.Dessin1.Profondeur = 0
            FeuilleDessin.Show()
        End If

    End Sub

    Private Sub MnuNouveauEspace3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim Bool As Boolean
        Bool = False
        Dim E1 As Form
        For Each E1 In Me.MdiChildren
            If E1.GetType.ToString = "Vallevo.QuatreVues" Then
                Bool = True
            End If
        Next E1

        ' At most one QuatreVues window is opened; Vues4 keeps the reference used by the other
        ' handlers.
        If Bool = False Then
            Vues4 = New QuatreVues
            Vues4.MdiParent = Me
            Vues4.Show()
        End If
    End Sub

    Private Sub MnuFenêtres_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFenêtres.Select
        'Initialisation des entités pour la sélection
        Dim F As Form
        HelpProvider1.SetHelpKeyword(Me, "Fenêtre")
        ' The Espace 3D item is hidden whenever a QuatreVues child already exists, and shown again
        ' otherwise.
        MnuFenêtreEspace3D.Visible = True
        For Each F In Me.MdiChildren
            If F.GetType.ToString = "Vallevo.QuatreVues" Then
                MnuFenêtreEspace3D.Visible = False
            End If
        Next
        ' Each opening of this menu discards the working entities and the selection gathered by a
        ' previous command.
        Point1 = New Point3D
        Point2 = New Point3D
        Point3 = New Point3D
        Droite1 = New Droite(0, 1)
        Cercle1 = New Cercle(0, 2 * Math.PI)
        Bézier1 = New Bézier(0, 1)
        SurfaceBézier1 = New SurfaceBézier(New Collection)
        Surface1 = New Surface(New Collection)
        CourbeLT1 = New CourbeLT(New Collection)
        Plan1 = New Plan
        Cote1 = New Cote
        Texte1 = New Texte
        Elément1 = New Object
        Elément2 = New Object
        EntitésSélectionnées = New Collection
        RecopierMenu(sender, MnuFenêtres)
    End Sub

    Private Sub MnuFenêtreEspace3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFenêtreEspace3D.Click
        HelpProvider1.SetHelpKeyword(Me, "Fenêtres : Espace 3D")
        Dim Bool As Boolean
        Bool = False
        Dim E1 As Form
        For Each E1 In Me.MdiChildren
            If E1.GetType.ToString = "Vallevo.QuatreVues" Then
                Bool = True
            End If
        Next E1

        ' Same single-instance rule as for the 3D space window: a second QuatreVues is never
        ' created.
        If Bool = False Then
            Vues4 = New QuatreVues
            Vues4.MdiParent = Me
            Vues4.Show()
        End If
    End Sub


    Private Sub MnuFenêtreNouveauDessin2D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFenêtreNouveauDessin2D.Click
        HelpProvider1.SetHelpKeyword(Me, "Fenêtres : Nouveau dessin")

        If Me.MdiChildren.Length > 0 Then
            ' The action depends on the active child's type. A 3D window switches to plane-picking
            ' mode, a sheet is cloned, and any other type does nothing.
            Select Case Me.ActiveMdiChild.GetType.ToString
                Case "Vallevo.QuatreVues"
                    Vues4.Mode = "MiCôPlan"
                    Vues4.HelpProvider1.SetHelpKeyword(Vues4, "Fenêtres : Nouveau dessin")
                    Vues4.AfficheInfoBulle("Création de dessin" & vbCr & "Sélectionner une vue" & vbCr & "ou un plan")
                Case "Vallevo.Planche"
                    Dim TempPlanche As Planche
                    TempPlanche = CType(ActiveMdiChild, Planche)
                    Dim I As Integer, J As Integer
                    Dim Nouvelle_planche As New Planche
                    Nouvelle_planche.MdiParent = Me
                    Nouvelle_planche.Dessin1.Matrice = New Double(2, 2) {}
                    ' Copied element by element so the new sheet owns its own array rather than
                    ' sharing the source's.
                    For I = 0 To 2
                        For J = 0 To 2
                            Nouvelle_planche.Dessin1.Matrice(I, J) = TempPlanche.Dessin1.Matrice(I, J)
                        Next
                    Next
                    Nouvelle_planche.Dessin1.LargeurPapier = TempPlanche.Dessin1.LargeurPapier
                    Nouvelle_planche.Dessin1.HauteurPapier = TempPlanche.Dessin1.HauteurPapier
                    ' The new sheet's depth is the current NuméroPlanche, and Voir3D is raised
                    ' before it is shown.
                    Nouvelle_planche.Dessin1.Profondeur = NuméroPlanche
                    Voir3D = True
                    Nouvelle_planche.Show()
                    'Mise a jour du passage 2D/3D
                    On Error Resume Next
                    Nouvelle_planche.Formatage()
                    Nouvelle_planche.Dessin1.EchDessin = TempPlanche.Dessin1.EchDessin
                    ' Recomputed after EchDessin is copied, as the product of the three factors at
                    ' this point, e.g. 0.5 × 4 × 2 = 4.
                    Nouvelle_planche.Dessin1.RapportGlobal = Nouvelle_planche.Dessin1.EchDessin * Nouvelle_planche.Dessin1.EchEcran * Nouvelle_planche.Dessin1.Zoom
                    Nouvelle_planche.Dessin1.CentrageH = TempPlanche.Dessin1.CentrageH
                    Nouvelle_planche.Dessin1.CentrageV = TempPlanche.Dessin1.CentrageV
                    Nouvelle_planche.Dessin1.H0 = TempPlanche.Dessin1.H0
                    Nouvelle_planche.Dessin1.V0 = TempPlanche.Dessin1.V0
                    ' Called after the centring and origin values are copied so the frame uses
                    ' them.
                    Nouvelle_planche.Dessin1.Encadrement()
                    Nouvelle_planche.Refresh()
                    Nouvelle_planche.HelpProvider1.SetHelpKeyword(Nouvelle_planche, "Fenêtres : Nouveau dessin")

            End Select
        Else

            ' With no child open, a sheet is built with the default matrix, as in
            ' MnuNouveauDessin_Click, but its depth is NuméroPlanche.
            FeuilleDessin = New Planche

            FeuilleDessin.MdiParent = Me

            FeuilleDessin.Dessin1.Matrice = New Double(2, 2) {}
            FeuilleDessin.Dessin1.Matrice(0, 0) = 1
            FeuilleDessin.Dessin1.Matrice(2, 1) = 1
            FeuilleDessin.Dessin1.Matrice(1, 2) = -1
            FeuilleDessin.Dessin1.Profondeur = NuméroPlanche
            Voir3D = True
            FeuilleDessin.Show()
            'Mise a jour du passage 2D/3D
            On Error Resume Next
            FeuilleDessin.Formatage()
            FeuilleDessin.Refresh()
            FeuilleDessin.HelpProvider1.SetHelpKeyword(FeuilleDessin, "Fenêtres : Nouveau dessin")
        End If
    End Sub

    Private Sub MnuFichierNouveau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierNouveau.Click
        'Cliquer sur le menu Nouveau


        HelpProvider1.SetHelpKeyword(Me, "Nouveau")
        If Me.ActiveMdiChild Is Nothing Then

        Else

            Dim Réponse As MsgBoxResult
            Réponse = MsgBox("Enregistrer le projet en cours", (MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question), "Nouveau projet")
            If Réponse = MsgBoxResult.Yes Then
                ' Racine "Nouveau" marks a project never named. If its save dialog is cancelled,
                ' the whole New command stops before anything is closed.
                If Racine = "Nouveau" Then
                    If Not EnregistrerSous() Then Exit Sub
                Else
                    Sauvegarde(DernierChemin & Racine & ".cao")
                End If
            End If

            If Réponse = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Dim E1 As Form
                For Each E1 In Me.MdiChildren
                    E1.Dispose()
                    E1.Close()
                Next E1
                ' With every child closed, the title goes back to the application name.
                Me.Text = Appli
            End If
        End If
        Géométrie = New Collection
        Traçabilité = New Collection
        PetitPoucet()
        NuméroPlanche = 0
        Racine = "Nouveau"
        ' DernierChemin is concatenated directly, e.g. "D:\Plans\" gives "D:\Plans\Nouveau.cao",
        ' so it must end with a separator.
        Fichier = DernierChemin & Racine & ".cao"
        Me.Text = Racine

        Dim FenêtreProjet As New FeuilleProjet
        FenêtreProjet.ShowDialog()
        FenêtreProjet.Dispose()

    End Sub

    ' Saves a project never named through the Save menu item; False when its dialog is cancelled.
    Private Function EnregistrerSous() As Boolean
        Dim AncienFichier As String = Fichier
        ' Clearing Fichier lets the result be read afterwards: the Save handler sets it only when
        ' its dialog returns OK.
        Fichier = ""
        MnuFichierEnregistrer.PerformClick()
        If Fichier <> "" Then Return True
        ' On cancel the previous path is restored so the project keeps its old file name.
        Fichier = AncienFichier
        Return False
    End Function

    Private Sub MnuFichierEnregistrer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierEnregistrer.Click
        HelpProvider1.SetHelpKeyword(Me, "Enregistrer")
        Dim DialogueEnregistrer As New SaveFileDialog

        'initialisation du répertoire courant
        DialogueEnregistrer.InitialDirectory = DernierChemin

        'Initialisation du nom à référencer
        DialogueEnregistrer.FileName = Racine

        'Ligne de titre
        DialogueEnregistrer.Title = "ENREGISTRER"

        'Filtrage sur les fichiers *.cao
        DialogueEnregistrer.Filter = "Fichiers de dessin (*.cao)|*.cao"


        'Affichage de la boîte de dialogue
        If DialogueEnregistrer.ShowDialog() = DialogResult.OK Then
            'Mettre à jour le nom et l'info de sauvegarde
            Fichier = DialogueEnregistrer.FileName
            'Exécuter la sauvegarde
            Sauvegarde(DialogueEnregistrer.FileName)
        End If
        DialogueEnregistrer.Dispose()
    End Sub

End Class
